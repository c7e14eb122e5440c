' Creates four company-database tables on demand: MargemLogImportacao, HistoricoLotacaoInfMan,
' HistoricoCargoInfMan and HistoricoCargoLog. Each method follows the same sequence. It asks
' modComum.AuditaBaseDados about its table and proceeds only on a result of 0, builds a CREATE
' TABLE in the shared glbSQL with column types chosen by glbPlataforma, runs it through
' supCreateRecordset, then adds a primary key using syntax for Access, SQL Server or any other
' platform. On Access it refreshes the DAO TableDefs after each statement. Failures are written to
' locFile and raise the global glbRelatorioCancelado, so a caller has to check that flag rather
' than a return value.
Imports VBLibrary
Imports SULibrary

Partial Module AfastamentoIntervaloHistory

#Region "Criação Tabela LogImportação"

    ''' <summary>
    ''' Creates MargemLogImportacao and its five-column primary key; unlike the other three methods,
    ''' it leaves as soon as the CREATE TABLE fails, so no key statement is tried on a missing
    ''' table.
    ''' </summary>
    Public Sub CreateMarginLogImportTable()
        Dim Resultado As Integer

        ' Only a result of 0 leads to any DDL; every other value makes the whole method a no-op,
        ' so calling it again once the audit reports the table is harmless.
        Resultado = modComum.AuditaBaseDados("GP", "MargemLogImportacao", " ", " ", 0)


        If Resultado = 0 Then
            ' Only SQL Server gets the VARCHAR/FLOAT/SMALLINT spelling; Access and any other
            ' platform fall to the Else branch with DOUBLE and TEXT(n), so a new column must be
            ' added to both branches.
            If glbPlataforma = glbOrigemSqlServer Then
                ' Key columns are NOT NULL here because SQL Server refuses a PRIMARY KEY
                ' constraint on nullable columns, and the key is added by a separate ALTER below.
                glbSQL = "CREATE TABLE MargemLogImportacao ("
                glbSQL = glbSQL & "DtImortacao DATETIME NOT NULL,"
                glbSQL = glbSQL & "Cdentidade  integer not null,"
                glbSQL = glbSQL & "cdMatricula float not null,"
                glbSQL = glbSQL & "DtInicioMovimento DATETIME NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "NmArquivo varchar(30) not null,"
                glbSQL = glbSQL & "VlMovimento float,"
                glbSQL = glbSQL & "Diagnostico char(1),"
                glbSQL = glbSQL & "motivo varchar(30))"
            Else
                glbSQL = "CREATE TABLE MargemLogImportacao ("
                glbSQL = glbSQL & "DtImortacao DATETIME NOT NULL,"
                glbSQL = glbSQL & "Cdentidade integer not null,"
                glbSQL = glbSQL & "cdMatricula DOUBLE not null,"
                glbSQL = glbSQL & "DtInicioMovimento DATETIME NOT NULL,"
                glbSQL = glbSQL & "cdVerba INTEGER NOT NULL,"
                glbSQL = glbSQL & "NmArquivo text(30) not null,"
                glbSQL = glbSQL & "VlMovimento DOUBLE,"
                glbSQL = glbSQL & "Diagnostico text(1),"
                glbSQL = glbSQL & "motivo text(30))"
            End If

            ' supCreateRecordset returns False on failure; dbFailOnError makes DAO raise the error
            ' instead of silently ignoring a failed statement.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                ' The failing SQL text is logged first, then whatever the Err object holds at this
                ' point, so the log shows both the statement and its error.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                ' Setting the global cancel flag is the only failure signal the caller receives,
                ' because this is a Sub.
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' On Access the DAO TableDefs collection is refreshed so it reflects the table just
            ' made by SQL before the index is added.
            If glbPlataforma = glbOrigemAccess Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' Jet DDL declares a primary key as an index WITH PRIMARY, SQL Server as a named
            ' clustered constraint, and the remaining platforms use the plain ANSI ALTER TABLE ADD
            ' PRIMARY KEY.
            If glbPlataforma = glbOrigemAccess Then
                ' NmArquivo, VlMovimento and the diagnostic columns are outside the key, so a
                ' second row with the same import time, entity, matricula, start date and verba is
                ' rejected even if it comes from another file.
                glbSQL = "CREATE INDEX PrimaryKey ON MargemLogImportacao"
                glbSQL = glbSQL & "(DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = glbOrigemSqlServer Then
                ' WITH NOCHECK skips validating existing rows; the table is brand new here, so
                ' there is nothing to validate.
                glbSQL = "ALTER TABLE MargemLogImportacao WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_MargemLogImportacao PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE MargemLogImportacao ADD PRIMARY KEY (DtImortacao,Cdentidade, cdMatricula,DtInicioMovimento,cdVerba)"
            End If

            ' The key statement also passes dbSeeChanges together with dbFailOnError; a failure is
            ' logged and cancels exactly like the create step.
            If Not supCreateRecordset(glbSQL, dbFailOnError + dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' A second refresh lets DAO see the new primary index, not just the table.
            If glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

#End Region

#Region "Tabela LOG de Importação - Historico Lotação"

    ''' <summary>
    ''' Builds HistoricoLotacaoInfMan with the same audit-create-key-refresh sequence as
    ''' CreateMarginLogImportTable, keyed by matricula, contract, transfer date and transfer type.
    ''' </summary>
    Private Sub CriaTabelaHistoricoLotacaoInfMan()

        Dim Resultado As Integer

        ' A result of 0 is the only path to creation; any other value returns without touching the
        ' database.
        Resultado = modComum.AuditaBaseDados("GP", "HistoricoLotacaoInfMan", " ", " ", 0)

        If Resultado = 0 Then
            ' The Case Else branch covers Access and every platform other than SQL Server, using
            ' LONG and TEXT(n) types and no NOT NULL markers.
            Select Case glbPlataforma

                Case glbOrigemSqlServer
                    glbSQL = "CREATE TABLE HistoricoLotacaoInfMan ("
                    ' The four key columns are NOT NULL only in the SQL Server branch, where the
                    ' later PRIMARY KEY constraint requires it.
                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtTransferencia   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " TpTransferencia   VARCHAR(1) NOT NULL,"
                    glbSQL = glbSQL & " CdMatriculaTransf INT,"
                    glbSQL = glbSQL & " SqContratoTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdEmpresaTransf   SMALLINT,"
                    glbSQL = glbSQL & " CdFilialTransf SMALLINT,"
                    glbSQL = glbSQL & " dsFilialTransf VARCHAR(50),"
                    glbSQL = glbSQL & " CdLocalTransf  SMALLINT,"
                    glbSQL = glbSQL & " dsLocalTransf  VARCHAR(50),"
                    glbSQL = glbSQL & " inTransferencia   VARCHAR(1),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " dsAgenteNocivo VARCHAR(50), "
                    glbSQL = glbSQL & " inStatus VARCHAR(1) )"

                Case Else
                    ' In this branch the key columns may be declared nullable; on Access the
                    ' primary index created below makes them required anyway.
                    glbSQL = "CREATE TABLE HistoricoLotacaoInfMan ("
                    glbSQL = glbSQL & " CdMatricula LONG,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT,"
                    glbSQL = glbSQL & " DtTransferencia   DATETIME,"
                    glbSQL = glbSQL & " TpTransferencia   TEXT(1) ,"
                    glbSQL = glbSQL & " CdMatriculaTransf LONG,"
                    glbSQL = glbSQL & " SqContratoTransf  SMALLINT,"
                    glbSQL = glbSQL & " CdEmpresaTransf   SMALLINT,"
                    glbSQL = glbSQL & " CdFilialTransf SMALLINT,"
                    glbSQL = glbSQL & " dsFilialTransf TEXT(50),"
                    glbSQL = glbSQL & " CdLocalTransf  SMALLINT,"
                    glbSQL = glbSQL & " dsLocalTransf  TEXT(50),"
                    glbSQL = glbSQL & " inTransferencia   TEXT(1),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " dsAgenteNocivo TEXT(50), "
                    glbSQL = glbSQL & " inStatus TEXT(1) )"

            End Select

            ' A failed create sets the cancel flag but does not leave the method, so control still
            ' reaches the key statement; a successful create on Access refreshes TableDefs before
            ' the index is added.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Criar a chave primária para a tabela

            If glbPlataforma = glbOrigemAccess Then
                ' The key includes TpTransferencia, so the same matricula, contract and date can
                ' hold one row for each distinct one-character transfer type, for example two rows
                ' differing only in that column.
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoLotacaoInfMan"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, TpTransferencia) WITH PRIMARY"
            ElseIf glbPlataforma = glbOrigemSqlServer Then
                ' The constraint is named PK_ plus the table name, so a later DROP CONSTRAINT on
                ' SQL Server can refer to it by that name.
                glbSQL = "ALTER TABLE HistoricoLotacaoInfMan WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoLotacaoInfMan PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtTransferencia, TpTransferencia)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                ' Platforms that are neither Access nor SQL Server receive an unnamed ANSI key on
                ' the same four columns.
                glbSQL = "ALTER TABLE HistoricoLotacaoInfMan ADD PRIMARY KEY (CdMatricula, SqContrato, DtTransferencia, TpTransferencia)"
            End If

            ' Only a key failure ends the method early; the flag is set here exactly as for the
            ' create step.
            If Not supCreateRecordset(glbSQL, dbFailOnError + dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' On Access the refresh makes the new primary index visible through DAO.
            If glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

#End Region

#Region "Tabela LOG de Importação - Historico Cargo"

    ''' <summary>
    ''' Builds HistoricoCargoInfMan, the position-history counterpart, keyed by matricula, contract
    ''' and history date, using the same sequence and flag handling as the transfer-history table.
    ''' </summary>
    Private Sub CriaTabelaHistoricoCargoInfMan()

        Dim Resultado As Integer
        ' Creation happens only when the audit returns 0.
        Resultado = modComum.AuditaBaseDados("GP", "HistoricoCargoInfMan", " ", " ", 0)

        If Resultado = 0 Then
            Select Case glbPlataforma

                Case glbOrigemSqlServer
                    glbSQL = "CREATE TABLE HistoricoCargoInfMan ("
                    ' Only CdMatricula, SqContrato and DtHistorico are NOT NULL, matching the
                    ' three-column key; dtValidade and every descriptive column may stay empty.
                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtHistorico   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " dtValidade DATETIME ,"
                    glbSQL = glbSQL & " CdMotivo SMALLINT,"
                    glbSQL = glbSQL & " dsMotivo VARCHAR(50),"
                    glbSQL = glbSQL & " CdCargo  SMALLINT,"
                    glbSQL = glbSQL & " dsCargo  VARCHAR(50),"
                    glbSQL = glbSQL & " nrNivelCargo   SMALLINT,"
                    glbSQL = glbSQL & " dsNivelCargo   VARCHAR(50),"
                    ' cdFuncaoCargo is held as text of up to 6 characters rather than a number, so
                    ' values with leading zeros keep them.
                    glbSQL = glbSQL & " cdFuncaoCargo  VARCHAR(6),"
                    glbSQL = glbSQL & " dsFuncaoCargo  VARCHAR(50),"
                    glbSQL = glbSQL & " sqVaga   SMALLINT,"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " dsAgenteNocivo VARCHAR(50), "
                    glbSQL = glbSQL & " inStatus VARCHAR(1) )"

                Case Else
                    glbSQL = "CREATE TABLE HistoricoCargoInfMan ("
                    glbSQL = glbSQL & " CdMatricula LONG,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT,"
                    glbSQL = glbSQL & " DtHistorico   DATETIME,"
                    glbSQL = glbSQL & " dtValidade DATETIME,"
                    glbSQL = glbSQL & " CdMotivo SMALLINT,"
                    glbSQL = glbSQL & " dsMotivo TEXT(50),"
                    glbSQL = glbSQL & " CdCargo  SMALLINT,"
                    glbSQL = glbSQL & " dsCargo  TEXT(50),"
                    glbSQL = glbSQL & " nrNivelCargo   SMALLINT,"
                    glbSQL = glbSQL & " dsNivelCargo   TEXT(50),"
                    glbSQL = glbSQL & " cdFuncaoCargo  TEXT(6),"
                    glbSQL = glbSQL & " dsFuncaoCargo  TEXT(50),"
                    glbSQL = glbSQL & " sqVaga   SMALLINT,"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " dsAgenteNocivo TEXT(50), "
                    glbSQL = glbSQL & " inStatus TEXT(1) )"
            End Select

            ' As in the transfer-history method, a failed create raises the flag without exiting,
            ' and the key statement still runs afterwards.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = glbOrigemAccess Then
                ' With DtHistorico as the last key column, a matricula and contract can hold one
                ' row per distinct history date-time; a second row on the same date-time is
                ' rejected.
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoCargoInfMan"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtHistorico) WITH PRIMARY"
            ElseIf glbPlataforma = glbOrigemSqlServer Then
                glbSQL = "ALTER TABLE HistoricoCargoInfMan WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoCargoInfMan PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtHistorico)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoCargoInfMan ADD PRIMARY KEY (CdMatricula, SqContrato, DtHistorico)"
            End If

            ' Only a key failure stops the method here; on success, Access gets a final refresh
            ' below.
            If Not supCreateRecordset(glbSQL, dbFailOnError + dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
    End Sub

#End Region

#Region "Tabela Log - Historico Cargo"

    ''' <summary>
    ''' Builds HistoricoCargoLog, a wider position-history record that also stores the user, log
    ''' time and origin of each entry, keyed by matricula, contract and log time instead of history
    ''' date.
    ''' </summary>
    Private Sub CriaTabelaHistoricoCargoLog()

        Dim Resultado As Integer
        ' Any audit result other than 0 skips creation entirely.
        Resultado = modComum.AuditaBaseDados("GP", "HistoricoCargoLog", " ", " ", 0)

        If Resultado = 0 Then
            Select Case glbPlataforma

                Case glbOrigemSqlServer
                    glbSQL = "CREATE TABLE HistoricoCargoLog ("
                    glbSQL = glbSQL & " CdUsuario SMALLINT ,"
                    ' DtLog is NOT NULL because it is part of the primary key, while CdUsuario and
                    ' the user name may be empty.
                    glbSQL = glbSQL & " DtLog DATETIME NOT NULL,"
                    glbSQL = glbSQL & " NmCompletoUsuario VARCHAR(50),"
                    glbSQL = glbSQL & " inOrigemLog SMALLINT ,"
                    glbSQL = glbSQL & " cdFuncaoCargo VARCHAR(6),"
                    glbSQL = glbSQL & " sqVaga SMALLINT ,"
                    ' Unlike the other tables, the Else branch below repeats NOT NULL on these key
                    ' columns and uses INT rather than LONG for CdMatricula.
                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtHistorico   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " CdMotivo SMALLINT,"
                    glbSQL = glbSQL & " CdCargo SMALLINT,"
                    glbSQL = glbSQL & " dtValidade DATETIME ,"
                    ' nrConcurso is a floating-point column while nrInscricaoConcurso and
                    ' nrDocumentoLegal are text of up to 20 characters, so the latter can hold
                    ' non-numeric identifiers.
                    glbSQL = glbSQL & " nrConcurso FLOAT ,"
                    glbSQL = glbSQL & " cdAtoPessoal SMALLINT, "
                    glbSQL = glbSQL & " cdTipoDocumentoLegal SMALLINT, "
                    glbSQL = glbSQL & " DtAnoDocumentoLegal SMALLINT, "
                    glbSQL = glbSQL & " nrInscricaoConcurso VARCHAR(20),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " nrNivelCargo SMALLINT, "
                    glbSQL = glbSQL & " nrDocumentoLegal VARCHAR(20), "
                    glbSQL = glbSQL & " dsMotivo VARCHAR(50),"
                    glbSQL = glbSQL & " dsCargo  VARCHAR(50),"
                    glbSQL = glbSQL & " dsNivelCargo   VARCHAR(50),"
                    glbSQL = glbSQL & " dsFuncaoCargo  VARCHAR(50),"
                    glbSQL = glbSQL & " dsAgenteNocivo VARCHAR(50),"
                    glbSQL = glbSQL & " inStatus VARCHAR(1)"
                    glbSQL = glbSQL & " )"
                Case Else
                    glbSQL = "CREATE TABLE HistoricoCargoLog ("
                    glbSQL = glbSQL & " CdUsuario SMALLINT ,"
                    glbSQL = glbSQL & " DtLog DATETIME NOT NULL,"
                    glbSQL = glbSQL & " NmCompletoUsuario TEXT(50),"
                    glbSQL = glbSQL & " inOrigemLog SMALLINT ,"
                    glbSQL = glbSQL & " cdFuncaoCargo TEXT(6),"
                    glbSQL = glbSQL & " sqVaga SMALLINT ,"
                    ' Any new column must be added here as well, keeping the trailing comma on
                    ' every line except the final inStatus before the closing parenthesis.
                    glbSQL = glbSQL & " CdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & " SqContrato  SMALLINT NOT NULL,"
                    glbSQL = glbSQL & " DtHistorico   DATETIME NOT NULL,"
                    glbSQL = glbSQL & " CdMotivo SMALLINT,"
                    glbSQL = glbSQL & " CdCargo SMALLINT,"
                    glbSQL = glbSQL & " dtValidade DATETIME ,"
                    glbSQL = glbSQL & " nrConcurso FLOAT ,"
                    glbSQL = glbSQL & " cdAtoPessoal SMALLINT, "
                    glbSQL = glbSQL & " cdTipoDocumentoLegal SMALLINT, "
                    glbSQL = glbSQL & " DtAnoDocumentoLegal SMALLINT, "
                    glbSQL = glbSQL & " nrInscricaoConcurso TEXT(20),"
                    glbSQL = glbSQL & " cdAgenteNocivo SMALLINT, "
                    glbSQL = glbSQL & " nrNivelCargo SMALLINT, "
                    glbSQL = glbSQL & " nrDocumentoLegal TEXT(20), "
                    glbSQL = glbSQL & " dsMotivo TEXT(50),"
                    glbSQL = glbSQL & " dsCargo  TEXT(50),"
                    glbSQL = glbSQL & " dsNivelCargo   TEXT(50),"
                    glbSQL = glbSQL & " dsFuncaoCargo  TEXT(50),"
                    glbSQL = glbSQL & " dsAgenteNocivo TEXT(50),"
                    glbSQL = glbSQL & " inStatus TEXT(1)"
                    glbSQL = glbSQL & " )"
            End Select

            ' A failed create sets glbRelatorioCancelado and falls through to the key step; on
            ' Access a success refreshes TableDefs first.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = glbOrigemAccess Then
                ' Keying on DtLog rather than DtHistorico allows several log rows for the same
                ' history date, provided each is written at a different log time; two entries with
                ' an identical DtLog value for one contract are rejected.
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoCargoLog"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtLog) WITH PRIMARY"
            ElseIf glbPlataforma = glbOrigemSqlServer Then
                glbSQL = "ALTER TABLE HistoricoCargoLog WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoCargoLog PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(CdMatricula, SqContrato, DtLog)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoCargoLog ADD PRIMARY KEY (CdMatricula, SqContrato, DtLog)"
            End If

            ' This is the only exit point before the final refresh; the key failure is logged and
            ' flagged like the others.
            If Not supCreateRecordset(glbSQL, dbFailOnError + dbSeeChanges, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' The final Access refresh lets DAO see the new primary index.
            If glbPlataforma = glbOrigemAccess Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
    End Sub

#End Region

End Module
