' Creates two payroll tables, RAISAcerto and RaisAcertoValor, in the company database, and gives
' each a clustered primary key. Each table is handled on its own: the CREATE TABLE text is built
' up in the shared glbSQL, sent through supCreateRecordset, and then an ALTER TABLE adds the key.
' Both statements for a table run only when AuditaBaseDados_AuditaDB returns False for that table
' name. A failed statement sets glbRelatorioCancelado but does not stop the statements after it.
Imports SULibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Called during schema upgrade. It returns nothing, so callers learn of a failure only by
    ''' reading glbRelatorioCancelado afterwards.
    ''' </summary>
    Public Sub CreateRaisAcertoTables()

        ' Gates the whole RAISAcerto block, both the CREATE and the key. When the check returns
        ' True, nothing is sent for this table.
        If Not AuditaBaseDados_AuditaDB("GP", "RAISAcerto", " ", " ", 0) Then

            ' The first assignment replaces whatever glbSQL held before. Each later line appends
            ' one column definition ending in a comma.
            glbSQL = "CREATE TABLE RAISAcerto ("
            glbSQL = glbSQL + "dtAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL + "nrCgc Float NOT NULL,"
            glbSQL = glbSQL + "nrPrefixo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "nrMatricula int NOT NULL,"
            glbSQL = glbSQL + "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL + "nrPisPasep Float NOT NULL,"
            glbSQL = glbSQL + "nmEmpregado varchar (50) NOT NULL,"
            ' Birth date is nullable, unlike most columns here. Any insert must still supply a
            ' value for every NOT NULL column or the row is rejected.
            glbSQL = glbSQL + "dtNascimento datetime ,"
            glbSQL = glbSQL + "cdNacionalidade SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtAnoChegada SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL + "nrCpf Float NOT NULL,"
            glbSQL = glbSQL + "nrCarteiraTrabalho int NOT NULL,"
            glbSQL = glbSQL + "nrSerieCarteiraTrab VARCHAR(5) NOT NULL,"
            glbSQL = glbSQL + "dtAdmissao datetime NOT NULL,"
            glbSQL = glbSQL + "cdTipoAdmissao SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdTipoSalario SMALLINT NOT NULL,"
            glbSQL = glbSQL + "qtHorasSemana SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdCBOGrupo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdCBOCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdCBOGrupo94 SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdCBOCargo94 SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdVinculo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdDesligamento SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtDMDesligamento datetime ,"
            glbSQL = glbSQL + "dtMesAdDecimo13Sal SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtMesDecimo13Sal SMALLINT NOT NULL,"
            glbSQL = glbSQL + "CdRacaCor varchar (1) NOT NULL,"
            glbSQL = glbSQL + "TpSexo TEXT (1) NOT NULL,"
            glbSQL = glbSQL + "InAlvara TEXT (1) NOT NULL,"
            ' There are three absence slots, 1 to 3. Each slot's reason code is NOT NULL, but its
            ' start and end dates may be null.
            glbSQL = glbSQL + "cdmtAfast1 SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtInicioAfast1 DATETIME,"
            glbSQL = glbSQL + "dtFimAfast1 DATETIME,"
            glbSQL = glbSQL + "cdmtAfast2 SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtInicioAfast2 DATETIME,"
            glbSQL = glbSQL + "dtFimAfast2 DATETIME,"
            glbSQL = glbSQL + "cdmtAfast3 SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dtInicioAfast3 DATETIME,"
            glbSQL = glbSQL + "dtFimAfast3 DATETIME,"
            glbSQL = glbSQL + "qtTotalAfast SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdDeficiente TEXT (1) NOT NULL,"
            glbSQL = glbSQL + "cdSindicato SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdFilial SMALLINT NOT NULL,"
            ' The last column has no trailing comma, and the closing parenthesis ends the column
            ' list.
            glbSQL = glbSQL + "cdEmpresa SMALLINT NOT NULL)"

            ' On failure the flag is set and the routine carries on, so the ALTER below still runs
            ' even if the table was not created.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpshot_, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

            ' The key is added as a separate statement after the CREATE, so this must stay after
            ' it. WITH NOCHECK skips validating existing rows, and a newly created table has none.
            glbSQL = "ALTER TABLE RAISAcerto WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_RAISAcerto PRIMARY KEY CLUSTERED"
            ' The key makes the combination of base year, nrCgc, nrPrefixo, nrMatricula and
            ' sqContrato unique. Two rows differing only in, say, nmEmpregado would be rejected.
            glbSQL = glbSQL + "(DtAnoBase, nrCgc,nrPrefixo,nrMatricula,sqContrato)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpshot_, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

        ' Checked separately from RAISAcerto, so this table can be created even when the first
        ' block was skipped or failed.
        If Not AuditaBaseDados_AuditaDB("GP", "RaisAcertoValor", " ", " ", 0) Then

            ' Holds monetary and quantity values per year, registration, contract and person. It
            ' has twelve monthly remuneration columns and twelve hour columns, numbered 1 to 12.
            glbSQL = "CREATE TABLE RaisAcertoValor("
            glbSQL = glbSQL + "DtAnoBase smallint NOT NULL,"
            glbSQL = glbSQL + "cdMatricula float NOT NULL,"
            glbSQL = glbSQL + "sqContrato smallint NOT NULL,"
            glbSQL = glbSQL + "CdPessoa float NOT NULL,"
            glbSQL = glbSQL + "VlSalarioContratual Float,"
            glbSQL = glbSQL + "VlDecimoAdiantamento Float,"
            glbSQL = glbSQL + "VlDecimoFinal Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes1 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes2 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes3 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes4 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes5 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes6 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes7 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes8 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes9 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes10 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes11 Float,"
            glbSQL = glbSQL + "VlRemuneracaoMes12 Float,"
            glbSQL = glbSQL + "VlAvisoPrevio Float,"
            ' Unlike RAISAcerto, only the four key columns here are NOT NULL, so every value
            ' column may be left empty.
            glbSQL = glbSQL + "MesAdiantamentoDecimo smallint,"
            glbSQL = glbSQL + "MesDecimo smallint,"
            glbSQL = glbSQL + "cdSindicato smallint,"
            glbSQL = glbSQL + "VlFeriasIndenizadas Float,"
            glbSQL = glbSQL + "VlBancoHoras Float,"
            glbSQL = glbSQL + "qtBancoHoras smallint,"
            glbSQL = glbSQL + "VlDissidioColetivo Float,"
            glbSQL = glbSQL + "qtDissidioColetivo smallint,"
            glbSQL = glbSQL + "VlGratificacoes Float,"
            glbSQL = glbSQL + "qtGratificacoes smallint,"
            glbSQL = glbSQL + "VlMultaRescisao Float,"
            glbSQL = glbSQL + "VlContAssociativa1 float,"
            glbSQL = glbSQL + "VlContAssociativa2 float,"
            glbSQL = glbSQL + "VlContSindical float,"
            glbSQL = glbSQL + "VlContAssistencial float,"
            glbSQL = glbSQL + "VlContConfederativa float,"
            glbSQL = glbSQL + "VlHoras1 smallint,"
            glbSQL = glbSQL + "VlHoras2 smallint,"
            glbSQL = glbSQL + "VlHoras3 smallint,"
            glbSQL = glbSQL + "VlHoras4 smallint,"
            glbSQL = glbSQL + "VlHoras5 smallint,"
            glbSQL = glbSQL + "VlHoras6 smallint,"
            glbSQL = glbSQL + "VlHoras7 smallint,"
            glbSQL = glbSQL + "VlHoras8 smallint,"
            glbSQL = glbSQL + "VlHoras9 smallint,"
            glbSQL = glbSQL + "VlHoras10 smallint,"
            glbSQL = glbSQL + "VlHoras11 smallint,"
            ' This is the last column, so it has no trailing comma. The parenthesis is appended on
            ' the next line.
            glbSQL = glbSQL + "VlHoras12 smallint"
            glbSQL = glbSQL + ")"

            ' Uses the same failure handling as the first table: set the flag and continue to the
            ' key statement.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpshot_, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE RaisAcertoValor WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_RaisAcertoValor PRIMARY KEY CLUSTERED"
            ' The four-column key allows one row per base year, cdMatricula, sqContrato and
            ' CdPessoa. A second insert with the same four values fails.
            glbSQL = glbSQL + "(dtAnoBase,cdMatricula,sqContrato,CdPessoa)"

            ' A failure here also sets glbRelatorioCancelado. It is the last statement the routine
            ' sends.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpshot_, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
