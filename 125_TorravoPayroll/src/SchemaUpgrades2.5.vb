' Adds two tables to the company database when they are missing. RAISAcerto gets one row per
' employee contract, and RaisAcertoValor gets the monetary and hour values. Each table is checked
' on its own, so a second run creates only what is still absent. Every statement is built in the
' shared glbSQL string and run through supCreateRecordset. When glbPlataforma is 2, the DDL uses
' server types and a clustered primary-key constraint; any other value uses Jet-style types and a
' CREATE INDEX … WITH PRIMARY key. A failed statement only sets glbRelatorioCancelado, and the
' steps after it still run.
Imports SULibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' Each table follows the same order: build the column list for the platform, create the table,
    ''' then add the primary key. Platform 1 also refreshes the DAO TableDefs collection. A new
    ''' column must be added to both branches so that the two dialects keep the same shape.
    ''' </summary>
    Public Sub CreateRaisAcertoTables()
        ' The whole RAISAcerto block is skipped when the audit call returns True for this table.
        ' The RaisAcertoValor block below is checked on its own, whatever happens here.
        If Not AuditaBaseDados_AuditaDB("GP", "RAISAcerto", " ", " ", 0) Then
            'RAISAcerto
            glbSQL = "CREATE TABLE RAISAcerto ("
            ' Platform 2 gets server column types with explicit NOT NULL. The Else branch is used
            ' for every other value of glbPlataforma.
            If glbPlataforma = 2 Then
                ' The first five columns form the primary key added below, so they are declared
                ' NOT NULL here; a clustered key constraint rejects nullable columns.
                glbSQL = glbSQL & "dtAnoBase SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrCgc Float NOT NULL,"
                glbSQL = glbSQL & "nrPrefixo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrMatricula int NOT NULL,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrPisPasep Float NOT NULL,"
                glbSQL = glbSQL & "nmEmpregado varchar (50) NOT NULL,"
                ' dtNascimento and dtDMDesligamento are the only fixed-field dates left nullable,
                ' so rows without these dates can still be stored.
                glbSQL = glbSQL & "dtNascimento datetime ,"
                glbSQL = glbSQL & "cdNacionalidade SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtAnoChegada SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdInstrucao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrCpf Float NOT NULL,"
                glbSQL = glbSQL & "nrCarteiraTrabalho int NOT NULL,"
                glbSQL = glbSQL & "nrSerieCarteiraTrab VARCHAR(5) NOT NULL,"
                glbSQL = glbSQL & "dtAdmissao datetime NOT NULL,"
                glbSQL = glbSQL & "cdTipoAdmissao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdTipoSalario SMALLINT NOT NULL,"
                glbSQL = glbSQL & "qtHorasSemana SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCBOGrupo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCBOCargo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCBOGrupo94 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdCBOCargo94 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdDesligamento SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtDMDesligamento datetime ,"
                glbSQL = glbSQL & "dtMesAdDecimo13Sal SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtMesDecimo13Sal SMALLINT NOT NULL,"
                glbSQL = glbSQL & "CdRacaCor varchar (1) NOT NULL,"
                glbSQL = glbSQL & "TpSexo TEXT (1) NOT NULL,"
                glbSQL = glbSQL & "InAlvara TEXT (1) NOT NULL,"
                ' The cdmtAfast, dtInicioAfast and dtFimAfast columns repeat as three numbered
                ' slots. The code is NOT NULL, but its start and end dates may be empty.
                glbSQL = glbSQL & "cdmtAfast1 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtInicioAfast1 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast1 DATETIME,"
                glbSQL = glbSQL & "cdmtAfast2 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtInicioAfast2 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast2 DATETIME,"
                glbSQL = glbSQL & "cdmtAfast3 SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtInicioAfast3 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast3 DATETIME,"
                glbSQL = glbSQL & "qtTotalAfast SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdDeficiente TEXT (1) NOT NULL,"
                glbSQL = glbSQL & "cdSindicato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL,"
                ' The last column carries the closing parenthesis instead of a trailing comma.
                ' Keep this when appending columns.
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL)"
            Else
                ' The types map one to one with the branch above. Jet INTEGER is 16-bit like
                ' SMALLINT (-32768 to 32767), LONG is 32-bit like int, and DOUBLE matches Float.
                ' No column here is declared NOT NULL; the WITH PRIMARY index still refuses nulls
                ' in the key columns.
                glbSQL = glbSQL & "dtAnoBase INTEGER,"
                glbSQL = glbSQL & "nrCgc Double,"
                glbSQL = glbSQL & "nrPrefixo INTEGER,"
                glbSQL = glbSQL & "nrMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "nrPisPasep Double,"
                glbSQL = glbSQL & "nmEmpregado TEXT (50),"
                glbSQL = glbSQL & "dtNascimento DATETIME,"
                glbSQL = glbSQL & "cdNacionalidade INTEGER,"
                glbSQL = glbSQL & "dtAnoChegada INTEGER,"
                glbSQL = glbSQL & "cdInstrucao INTEGER,"
                glbSQL = glbSQL & "nrCpf Double,"
                glbSQL = glbSQL & "nrCarteiraTrabalho LONG,"
                glbSQL = glbSQL & "nrSerieCarteiraTrab TEXT(5),"
                glbSQL = glbSQL & "dtAdmissao DATETIME,"
                glbSQL = glbSQL & "cdTipoAdmissao INTEGER,"
                glbSQL = glbSQL & "cdTipoSalario INTEGER,"
                glbSQL = glbSQL & "qtHorasSemana INTEGER,"
                glbSQL = glbSQL & "cdCBOGrupo INTEGER,"
                glbSQL = glbSQL & "cdCBOCargo INTEGER,"
                glbSQL = glbSQL & "cdCBOGrupo94 INTEGER,"
                glbSQL = glbSQL & "cdCBOCargo94 INTEGER,"
                glbSQL = glbSQL & "cdVinculo INTEGER,"
                glbSQL = glbSQL & "cdDesligamento INTEGER,"
                glbSQL = glbSQL & "dtDMDesligamento DATETIME,"
                glbSQL = glbSQL & "dtMesAdDecimo13Sal INTEGER,"
                glbSQL = glbSQL & "dtMesDecimo13Sal INTEGER,"
                glbSQL = glbSQL & "CdRacaCor TEXT (1),"
                glbSQL = glbSQL & "TpSexo TEXT (1),"
                glbSQL = glbSQL & "InAlvara TEXT (1),"
                glbSQL = glbSQL & "cdmtAfast1 INTEGER,"
                glbSQL = glbSQL & "dtInicioAfast1 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast1 DATETIME,"
                glbSQL = glbSQL & "cdmtAfast2 INTEGER,"
                glbSQL = glbSQL & "dtInicioAfast2 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast2 DATETIME,"
                glbSQL = glbSQL & "cdmtAfast3 INTEGER,"
                glbSQL = glbSQL & "dtInicioAfast3 DATETIME,"
                glbSQL = glbSQL & "dtFimAfast3 DATETIME,"
                glbSQL = glbSQL & "qtTotalAfast INTEGER,"
                glbSQL = glbSQL & "cdDeficiente TEXT (1),"
                glbSQL = glbSQL & "cdSindicato INTEGER,"
                glbSQL = glbSQL & "cdFilial INTEGER,"
                glbSQL = glbSQL & "cdEmpresa INTEGER)"
            End If
            ' glbSQL is a DDL statement here, so the call is used only for its success flag. On
            ' failure the cancel flag is raised, and the key statement below still runs against
            ' whatever table exists.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            ' The key is built from five columns: dtAnoBase, nrCgc, nrPrefixo, nrMatricula and
            ' sqContrato. A second row with the same five values is rejected on both platforms.
            If glbPlataforma = 2 Then
                ' WITH NOCHECK skips validating existing rows. The table has just been created, so
                ' it has no rows yet.
                glbSQL = "ALTER TABLE RAISAcerto WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_RAISAcerto PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(DtAnoBase, nrCgc,nrPrefixo,nrMatricula,sqContrato)"
            Else
                ' In Jet DDL, WITH PRIMARY turns this index, named PrimaryKey, into the table's
                ' primary key.
                glbSQL = "CREATE INDEX PrimaryKey ON RAISAcerto (DtAnoBase,nrCgc,nrPrefixo,nrMatricula,sqContrato) WITH PRIMARY"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            ' Only platform 1 refreshes TableDefs, so the DAO collection lists the new table and
            ' index. Other non-2 platforms skip the refresh.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'RaisAcertoValor
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", " ", " ", 0) Then
            ' The key here is dtAnoBase, cdMatricula, sqContrato and CdPessoa. cdMatricula is a
            ' floating column in this table, while RAISAcerto stores nrMatricula as an integer.
            glbSQL = "CREATE TABLE RaisAcertoValor("
            ' Only the four key columns are NOT NULL on platform 2. All value columns are
            ' nullable, so a row can be inserted with just its key.
            If glbPlataforma = 2 Then
                glbSQL = glbSQL & "DtAnoBase smallint NOT NULL,"
                glbSQL = glbSQL & "cdMatricula float NOT NULL,"
                glbSQL = glbSQL & "sqContrato smallint NOT NULL,"
                glbSQL = glbSQL & "CdPessoa float NOT NULL,"
                glbSQL = glbSQL & "VlSalarioContratual Float,"
                glbSQL = glbSQL & "VlDecimoAdiantamento Float,"
                glbSQL = glbSQL & "VlDecimoFinal Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes1 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes2 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes3 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes4 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes5 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes6 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes7 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes8 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes9 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes10 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes11 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes12 Float,"
                glbSQL = glbSQL & "VlAvisoPrevio Float,"
                ' The two month fields and cdSindicato hold small integers, while the amounts
                ' around them are floating point.
                glbSQL = glbSQL & "MesAdiantamentoDecimo smallint,"
                glbSQL = glbSQL & "MesDecimo smallint,"
                glbSQL = glbSQL & "cdSindicato smallint,"
                glbSQL = glbSQL & "VlFeriasIndenizadas Float,"
                glbSQL = glbSQL & "VlBancoHoras Float,"
                glbSQL = glbSQL & "qtBancoHoras smallint,"
                glbSQL = glbSQL & "VlDissidioColetivo Float,"
                glbSQL = glbSQL & "qtDissidioColetivo smallint,"
                glbSQL = glbSQL & "VlGratificacoes Float,"
                glbSQL = glbSQL & "qtGratificacoes smallint,"
                glbSQL = glbSQL & "VlMultaRescisao Float,"
                glbSQL = glbSQL & "VlContAssociativa1 float,"
                glbSQL = glbSQL & "VlContAssociativa2 float,"
                glbSQL = glbSQL & "VlContSindical float,"
                glbSQL = glbSQL & "VlContAssistencial float,"
                glbSQL = glbSQL & "VlContConfederativa float,"
                ' The VlHoras1 to VlHoras12 columns are integer despite the Vl prefix, so
                ' fractional hours would be truncated or rejected on insert.
                glbSQL = glbSQL & "VlHoras1 smallint,"
                glbSQL = glbSQL & "VlHoras2 smallint,"
                glbSQL = glbSQL & "VlHoras3 smallint,"
                glbSQL = glbSQL & "VlHoras4 smallint,"
                glbSQL = glbSQL & "VlHoras5 smallint,"
                glbSQL = glbSQL & "VlHoras6 smallint,"
                glbSQL = glbSQL & "VlHoras7 smallint,"
                glbSQL = glbSQL & "VlHoras8 smallint,"
                glbSQL = glbSQL & "VlHoras9 smallint,"
                glbSQL = glbSQL & "VlHoras10 smallint,"
                glbSQL = glbSQL & "VlHoras11 smallint,"
                ' The last column has no trailing comma, and the closing parenthesis is appended
                ' separately on the next line.
                glbSQL = glbSQL & "VlHoras12 smallint"
                glbSQL = glbSQL & ")"
            Else
                ' This is the same layout with Jet types. Add any new column here in the same
                ' position as in the platform 2 list.
                glbSQL = glbSQL & "dtAnoBase INTEGER,"
                glbSQL = glbSQL & "cdMatricula DOUBLE,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "CdPessoa DOUBLE,"
                glbSQL = glbSQL & "VlSalarioContratual Double,"
                glbSQL = glbSQL & "VlDecimoAdiantamento Double,"
                glbSQL = glbSQL & "VlDecimoFinal Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes1 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes2 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes3 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes4 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes5 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes6 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes7 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes8 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes9 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes10 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes11 Double,"
                glbSQL = glbSQL & "VlRemuneracaoMes12 Double,"
                glbSQL = glbSQL & "VlAvisoPrevio Double,"
                glbSQL = glbSQL & "MesAdiantamentoDecimo INTEGER,"
                glbSQL = glbSQL & "MesDecimo INTEGER,"
                glbSQL = glbSQL & "cdSindicato INTEGER,"
                glbSQL = glbSQL & "VlFeriasIndenizadas double,"
                glbSQL = glbSQL & "VlBancoHoras double,"
                glbSQL = glbSQL & "qtBancoHoras integer,"
                glbSQL = glbSQL & "VlDissidioColetivo double,"
                glbSQL = glbSQL & "qtDissidioColetivo integer,"
                glbSQL = glbSQL & "VlGratificacoes double,"
                glbSQL = glbSQL & "qtGratificacoes integer,"
                glbSQL = glbSQL & "VlMultaRescisao double,"
                glbSQL = glbSQL & "VlContAssociativa1 double,"
                glbSQL = glbSQL & "VlContAssociativa2 double,"
                glbSQL = glbSQL & "VlContSindical double,"
                glbSQL = glbSQL & "VlContAssistencial double,"
                glbSQL = glbSQL & "VlContConfederativa double,"
                glbSQL = glbSQL & "VlHoras1 integer,"
                glbSQL = glbSQL & "VlHoras2 integer,"
                glbSQL = glbSQL & "VlHoras3 integer,"
                glbSQL = glbSQL & "VlHoras4 integer,"
                glbSQL = glbSQL & "VlHoras5 integer,"
                glbSQL = glbSQL & "VlHoras6 integer,"
                glbSQL = glbSQL & "VlHoras7 integer,"
                glbSQL = glbSQL & "VlHoras8 integer,"
                glbSQL = glbSQL & "VlHoras9 integer,"
                glbSQL = glbSQL & "VlHoras10 integer,"
                glbSQL = glbSQL & "VlHoras11 integer,"
                glbSQL = glbSQL & "VlHoras12 integer"
                glbSQL = glbSQL & ")"
            End If
            ' Unlike RAISAcerto, platform 1 refreshes TableDefs right after the table is created
            ' as well as after the key is added.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' The clustered constraint and the WITH PRIMARY index give the same four-column
            ' uniqueness on both platforms.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE RaisAcertoValor WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_RaisAcertoValor PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,CdPessoa)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON RaisAcertoValor (dtAnoBase,cdMatricula,sqContrato,CdPessoa) WITH PRIMARY"
            End If
            ' This call passes 640 where the other DDL calls pass 128. Failure is still reported
            ' only through glbRelatorioCancelado.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            ' This second refresh lets DAO see the PrimaryKey index added just above on platform
            ' 1.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

End Module
