' Creates, one after another, a set of history tables in the company database, each one only when
' the audit check for its name returns False. For each table the routine rebuilds the shared
' glbSQL string from nothing and runs it through supCreateRecordset against glbDataBaseEmpresa and
' glbDatabaseEmpresaODBC. On failure it writes the statement and the current Err details to
' locFile, sets glbRelatorioCancelado and stops. The blocks run in a fixed order and the routine
' returns at the first failure, so that failure leaves every later table unattempted. Apart from
' TABELAESCALA_HISTORICO, every table ends its primary key with nrMes and nrAno, so each key value
' holds one row per month-year.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GPDAO
Imports GPDominio

Partial Module CalculationTableSchema

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its visible results are the tables it creates and,
    ''' on error, glbRelatorioCancelado set to True plus a log entry, so a caller must read that
    ''' flag to learn of a failure. Every block has the same shape: audit check, build the
    ''' statement, execute, and on failure log and exit. A new table should copy that shape and
    ''' begin its glbSQL with a plain assignment. No block declares a foreign key, so the database
    ''' itself links no row of one table to a row of another.
    ''' </summary>
    Public Sub subCriaTabelasCalculo()

        ' The audit call gets "GP", the table name, two single-space strings and 0. Only a False
        ' result leads to the CREATE, so a True result skips this block without touching glbSQL.
        ' The name passed here must stay identical to the name in the CREATE TABLE text, or the
        ' check tests one table while the block creates another.
        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICOCALENDARIODIA_HISTORICO", " ", " ", 0) Then
            ' Each block starts glbSQL with = rather than &, which drops the previous block's
            ' statement. Starting with & would append a second CREATE TABLE onto the old text, and
            ' the batch would fail or build the wrong table.
            glbSQL = "CREATE TABLE dbo.HISTORICOCALENDARIODIA_HISTORICO ("
            glbSQL = glbSQL & "   CdMatricula Int Not Null,"
            glbSQL = glbSQL & "   SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & "   dtAfastAusen DateTime Not Null,"
            glbSQL = glbSQL & "   nrSequenciaDiaAjuste SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   tpCalendario SmallInt Not Null,"
            glbSQL = glbSQL & "   cdAfastAusen SmallInt Null,"
            ' The Unico and Real groups each hold four nullable Float hour columns with the
            ' suffixes Dia, Not, Exced and NotExced. The same four suffixes recur in
            ' ESCALA_Historico's nrHoras columns and in the cdVerbaHoras columns of three other
            ' tables here.
            glbSQL = glbSQL & "   QtUnicoHorasDia Float Null,"
            glbSQL = glbSQL & "   QtUnicoHorasNot Float Null,"
            glbSQL = glbSQL & "   QtUnicoHorasExced Float Null,"
            glbSQL = glbSQL & "   QtUnicoHorasNotExced Float Null,"
            glbSQL = glbSQL & "   QtRealHorasDia Float Null,"
            glbSQL = glbSQL & "   QtRealHorasNot Float Null,"
            glbSQL = glbSQL & "   QtRealHorasExced Float Null,"
            glbSQL = glbSQL & "   QtRealHorasNotExced Float Null,"
            glbSQL = glbSQL & "   tpDia VarChar(1),"
            glbSQL = glbSQL & "   inFeriado VarChar(1),"
            glbSQL = glbSQL & "   inPerdeFeriado VarChar(1),"
            glbSQL = glbSQL & "   inPerdeRepouso VarChar(1),"
            ' nrDiaInicioFalta and inMesAntFalta are Int here but SmallInt in ESCALA_Historico.
            ' Values copied from there widen without loss, but values copied back could exceed the
            ' SmallInt range.
            glbSQL = glbSQL & "   nrDiaInicioFalta Int Null,"
            glbSQL = glbSQL & "   inMesAntFalta Int Null,"
            glbSQL = glbSQL & "   nrSequenciaIndicador SmallInt Not Null, "
            ' The key has eight columns: CdMatricula, SqContrato, dtAfastAusen, the month-year
            ' pair, tpCalendario and the two sequence numbers. For example, two rows that match in
            ' everything but have nrSequenciaDiaAjuste 1 and 2 are both accepted, while repeating
            ' 1 is rejected. SQL Server requires every primary key column to be Not Null, as all
            ' of these are declared above. Any column added to this list must be declared that way
            ' too.
            glbSQL = glbSQL & "   CONSTRAINT PK_HISTORICOCALENDARIODIA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdMatricula,"
            glbSQL = glbSQL & "      SqContrato,"
            glbSQL = glbSQL & "      dtAfastAusen,"
            glbSQL = glbSQL & "      nrMes,"
            glbSQL = glbSQL & "      nrAno,"
            glbSQL = glbSQL & "      tpCalendario,"
            glbSQL = glbSQL & "      nrSequenciaDiaAjuste,"
            glbSQL = glbSQL & "      nrSequenciaIndicador"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            ' The second argument is 0 here and in most blocks. It is 512 only for
            ' FORMULA_HISTORICO and ESCALA_Historico, the two tables that declare a Text column. A
            ' False return is taken as failure of the CREATE.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                ' The full statement goes to locFile before the error line, so the failing DDL can
                ' be read back exactly as sent. Err.Number and ErrorToString report whatever error
                ' the Err object holds at that moment.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                ' The flag is the only signal the caller receives. The Exit Sub after it skips
                ' every later block, so a failure here leaves all following tables uncreated on
                ' this run.
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Unlike every other table here, this one has no primary key and all its columns are
        ' nullable. The database therefore accepts duplicate rows and rows with no values at all,
        ' and only the code that writes the table keeps its rows apart. It has no nrMes/nrAno pair
        ' and is described entirely by date columns.
        If Not AuditaBaseDados_AuditaDB("GP", "TABELAESCALA_HISTORICO", " ", " ", 0) Then
            glbSQL = " CREATE TABLE dbo.TABELAESCALA_HISTORICO ("
            glbSQL = glbSQL & " cdEscala Int Null,"
            glbSQL = glbSQL & " dtCalculo DateTime Null,"
            glbSQL = glbSQL & " dtRefDe DateTime Null,"
            glbSQL = glbSQL & " dtRefAte DateTime Null,"
            glbSQL = glbSQL & " dtPontoDe DateTime Null,"
            glbSQL = glbSQL & " dtPontoAte DateTime Null,"
            glbSQL = glbSQL & " dtFaltaDe DateTime Null,"
            glbSQL = glbSQL & " dtFaltaAte DateTime Null,"
            glbSQL = glbSQL & " dtFaltaAntDe DateTime Null,"
            ' This fragment has no leading space, yet it still parses because the previous
            ' fragment ends with a comma. Its closing parenthesis ends the statement without any
            ' constraint clause.
            glbSQL = glbSQL & "dtFaltaAntAte DateTime Null)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by stCalendario, cdSituacao, tpDia and the month-year pair, so each combination of
        ' those three codes holds at most one row per month-year. tpDia is SmallInt here but
        ' VarChar(1) in HISTORICOCALENDARIODIA_HISTORICO, so values moved between the two tables
        ' need conversion.
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOCALENDARIO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.INSTALACAOCALENDARIO_HISTORICO ("
            glbSQL = glbSQL & " stCalendario SmallInt Not Null,"
            glbSQL = glbSQL & " cdSituacao SmallInt Not Null,"
            glbSQL = glbSQL & " tpDia SmallInt Not Null,"
            glbSQL = glbSQL & " nrMes SmallInt Not Null,"
            glbSQL = glbSQL & " nrAno SmallInt Not Null,"
            ' The cdVerbaHoras columns and inContaAte31/inContaFevAte30 are nullable here and in
            ' AUSENCIA_HISTORICO. They are Not Null in MOTIVOAFASTAMENTOINTERVALO_HISTORICO, so
            ' nulls read from here must be replaced before being written there.
            glbSQL = glbSQL & " cdVerbaHorasDia SmallInt Null,"
            glbSQL = glbSQL & " cdVerbaHorasExced SmallInt Null,"
            glbSQL = glbSQL & " cdVerbaHorasNot SmallInt Null,"
            glbSQL = glbSQL & " cdVerbaHorasNotExced SmallInt Null,"
            glbSQL = glbSQL & " inContaAte31 SmallInt Null,"
            glbSQL = glbSQL & " inContaFevAte30 SmallInt Null,"
            glbSQL = glbSQL & " CONSTRAINT PK_INSTALACAOCALENDARIO_HISTORICO Primary Key ("
            glbSQL = glbSQL & " stCalendario,"
            glbSQL = glbSQL & "  cdSituacao,"
            glbSQL = glbSQL & "  tpDia,"
            glbSQL = glbSQL & "  nrMes,"
            glbSQL = glbSQL & "  nrAno"
            ' The two closing parentheses end the key list and the table definition in a single
            ' fragment, where other blocks use two fragments.
            glbSQL = glbSQL & "  ))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Intervals are keyed by cdAfastamento, sqIntervalo and nrDiasDe plus the month-year pair.
        ' nrDiasAte is outside the key, so two rows that differ only in nrDiasAte count as
        ' duplicates and the second is rejected. Every column except inNaoAlteraPeriodoFerias is
        ' Not Null with no default, so each insert must supply all of them.
        If Not AuditaBaseDados_AuditaDB("GP", "MOTIVOAFASTAMENTOINTERVALO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.MOTIVOAFASTAMENTOINTERVALO_HISTORICO ("
            glbSQL = glbSQL & "   cdAfastamento SmallInt Not Null,"
            glbSQL = glbSQL & "   sqIntervalo SmallInt Not Null,"
            glbSQL = glbSQL & "   nrDiasDe SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   nrDiasAte SmallInt Not Null,"
            ' The in- flags in this table are VarChar(1), except inPerde14Sal, which is SmallInt.
            ' That column is SmallInt in AUSENCIA_HISTORICO as well.
            glbSQL = glbSQL & "   inPagaProporcionalV VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerdeVAleTransporte VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerdeTempoServico VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerdeFerias VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerde13Sal VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPagaProporcional VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerdeAdiantamento VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerdeContribSindical VarChar(1)   Not Null,"
            ' cdFGTS and cdFGTSRetorno are four-character, non-null strings. An insert must give
            ' both even when they have no meaningful value.
            glbSQL = glbSQL & "   cdFGTS VarChar(4)   Not Null,"
            glbSQL = glbSQL & "   inSuspendeFerias VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inGeraVacancia VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inDeduzHorasTrab VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   cdRais SmallInt Not Null,"
            glbSQL = glbSQL & "   inAvaliacao VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   inPerde14Sal SmallInt Not Null,"
            glbSQL = glbSQL & "   cdFGTSRetorno VarChar(4)   Not Null,"
            glbSQL = glbSQL & "   inInterrompeFerias VarChar(1)   Not Null,"
            glbSQL = glbSQL & "   cdVerbaHorasDia SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaHorasExced SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaHorasNot SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaHorasNotExced SmallInt Not Null,"
            glbSQL = glbSQL & "   inContaAte31 SmallInt Not Null,"
            glbSQL = glbSQL & "   inContaFevAte30 SmallInt Not Null,"
            glbSQL = glbSQL & "   inNaoAlteraPeriodoFerias Int Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_MOTIVOAFASTAMENTOINTERVALO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdAfastamento,"
            glbSQL = glbSQL & "      sqIntervalo,"
            glbSQL = glbSQL & "      nrDiasDe,"
            glbSQL = glbSQL & "      nrMes,"
            glbSQL = glbSQL & "      nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by cdAusencia, nrMes and nrAno only. Every other column is nullable, so a row can
        ' be inserted with just the three key values. qtLimiteFaltas, dtLimiteFaltas and
        ' qtLimiteFaltasMes are separate columns, and none depends on another in the schema.
        If Not AuditaBaseDados_AuditaDB("GP", "AUSENCIA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.AUSENCIA_HISTORICO ("
            glbSQL = glbSQL & "   cdAusencia SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   dsAusencia VarChar(25)  Null,"
            glbSQL = glbSQL & "   inPerdeValeTransporte VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerdeTempoServico VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerdeFerias VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerde13Sal VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerdeRepouso VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerdeFeriado VarChar(1)  Null,"
            glbSQL = glbSQL & "   InPagaProporcionalV VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPagaProporcional VarChar(1)  Null,"
            glbSQL = glbSQL & "   inPerdeAdiantamento VarChar(1)  Null,"
            glbSQL = glbSQL & "   InDeduzHorasTrab VarChar(1)  Null,"
            glbSQL = glbSQL & "   inAvaliacao VarChar(1)  Null,"
            glbSQL = glbSQL & "   qtLimiteFaltas Int Null,"
            glbSQL = glbSQL & "   dtLimiteFaltas DateTime Null,"
            glbSQL = glbSQL & "   inPerde14Sal SmallInt Null,"
            glbSQL = glbSQL & "   inBloqueioMvtoFalta VarChar(1)  Null,"
            glbSQL = glbSQL & "   cdVerbaHorasDia SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaHorasExced SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaHorasNot SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaHorasNotExced SmallInt Null,"
            glbSQL = glbSQL & "   inContaAte31 SmallInt Null,"
            glbSQL = glbSQL & "   inContaFevAte30 SmallInt Null,"
            glbSQL = glbSQL & "   qtLimiteFaltasMes Int Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_AUSENCIA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdAusencia,"
            glbSQL = glbSQL & "      nrMes,"
            glbSQL = glbSQL & "      nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The key lists nrAno before nrMes, the reverse of every other table here. Uniqueness is
        ' unaffected, but this is the one key index ordered by year before month. cdVerbaMediaDSR
        ' is Int while cdVerbaMedia is SmallInt.
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.TIPOMEDIA_HISTORICO ("
            glbSQL = glbSQL & "   cdTipoMedia SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   dsTipoMedia VarChar(30) Null,"
            glbSQL = glbSQL & "   cdVerbaMedia SmallInt Null,"
            glbSQL = glbSQL & "   inTipoDSR SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaMediaDSR Int Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_TIPOMEDIA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdTipoMedia, nrAno, nrMes"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Shares cdAfastamento with MOTIVOAFASTAMENTOINTERVALO_HISTORICO at a coarser grain: one
        ' row per cdAfastamento per month-year, where the interval table can hold many. The
        ' columns through cdSefipReincidencia are Not Null and the last four are nullable, so
        ' inserts must fill the first group.
        If Not AuditaBaseDados_AuditaDB("GP", "MOTIVOAFASTAMENTO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.MOTIVOAFASTAMENTO_HISTORICO ("
            glbSQL = glbSQL & "   cdAfastamento SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   dsAfastamento VarChar(30)  Not Null,"
            glbSQL = glbSQL & "   cdTipoMedia SmallInt Not Null,"
            glbSQL = glbSQL & "   inSexo VarChar(1)  Not Null,"
            glbSQL = glbSQL & "   cdVerbaAfastamentoAno SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMesCalculo SmallInt Not Null,"
            glbSQL = glbSQL & "   inBloqueioMvtoAfast VarChar(1)  Not Null,"
            glbSQL = glbSQL & "   inPagaSalFamInicio VarChar(1)  Not Null,"
            glbSQL = glbSQL & "   inAfastMaternidadeFundoPrev SmallInt Not Null,"
            glbSQL = glbSQL & "   inParticipaSefip SmallInt Not Null,"
            glbSQL = glbSQL & "   nrDiasReincidenciaAfast SmallInt Not Null,"
            glbSQL = glbSQL & "   cdSefipReincidencia VarChar(4)  Not Null,"
            glbSQL = glbSQL & "   inMovimentoCedencia SmallInt Null,"
            glbSQL = glbSQL & "   nrOcorrencias SmallInt Null,"
            glbSQL = glbSQL & "   inAcaoOcorrencias SmallInt Null,"
            glbSQL = glbSQL & "   inConsideraCIDAfastamento SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_MOTIVOAFASTAMENTO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdAfastamento,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by CdVerba, nrMes and nrAno. The same CdVerba stored for nrMes 3 and again for
        ' nrMes 4 gives two rows, while a second row with the same CdVerba, nrMes and nrAno is
        ' rejected. Every non-key column, SqCalculo included, is nullable.
        If Not AuditaBaseDados_AuditaDB("GP", "VERBA_HISTORICO", " ", " ", 0) Then
            glbSQL = " CREATE TABLE dbo.VERBA_HISTORICO ("
            glbSQL = glbSQL & "   CdVerba SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   SqCalculo SmallInt Null,"
            glbSQL = glbSQL & "   DsVerba VarChar(50)  Null,"
            glbSQL = glbSQL & "   DsAbreviada VarChar(25)  Null,"
            glbSQL = glbSQL & "   TpVerba VarChar(1)  Null,"
            glbSQL = glbSQL & "   TpCategoria VarChar(1)  Null,"
            glbSQL = glbSQL & "   TpReferencia VarChar(1)  Null,"
            glbSQL = glbSQL & "   CdFormula SmallInt Null,"
            glbSQL = glbSQL & "   InAlterouSequencia VarChar(1)  Null,"
            glbSQL = glbSQL & "   sqCategoria SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_VERBA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdVerba,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' cdVerba, cdTipoMedia and cdIncidencia are Int here but SmallInt in the other tables that
        ' carry them, so comparisons across tables mix integer sizes. In SQL Server, constraint
        ' names share one namespace per schema with other objects. The PK_HISTORICO name given
        ' below must not already be used in the database for this CREATE to succeed.
        If Not AuditaBaseDados_AuditaDB("GP", "VERBAINCIDENCIA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VERBAINCIDENCIA_HISTORICO ("
            glbSQL = glbSQL & "   cdVerba Int Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   cdTipoMedia Int Not Null,"
            glbSQL = glbSQL & "   cdIncidencia Int Not Null,"
            glbSQL = glbSQL & "   inOperacao VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdVerba,"
            glbSQL = glbSQL & "      cdTipoMedia,"
            glbSQL = glbSQL & "      cdIncidencia,"
            glbSQL = glbSQL & "      nrMes,"
            glbSQL = glbSQL & "      nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by CdFormula and the month-year pair. Two SmallInt columns, nrEtapaBaseCalculoR
        ' and nrEtapaComplementoR, come before the key column in the declaration. Declaration
        ' order does not affect the key, which names its columns explicitly.
        If Not AuditaBaseDados_AuditaDB("GP", "FORMULA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.FORMULA_HISTORICO ("
            glbSQL = glbSQL & "   nrEtapaBaseCalculoR SmallInt Null,"
            glbSQL = glbSQL & "   nrEtapaComplementoR SmallInt Null,"
            glbSQL = glbSQL & "   CdFormula SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   DsFormula VarChar(50)  Null,"
            glbSQL = glbSQL & "   DsComposicaoFormula Text  Null,"
            glbSQL = glbSQL & "   nrEtapaBaseCalculo SmallInt Null,"
            glbSQL = glbSQL & "   nrEtapaComplemento SmallInt Null,"
            glbSQL = glbSQL & "   inRetificacaoMovtoCompl Int Null,"
            glbSQL = glbSQL & "   inRetificacaoMovto Int Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_FORMULA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdFormula,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            ' 512 is passed here in place of 0, as it is for ESCALA_Historico. These two are the
            ' only tables in this routine with a Text column; DsComposicaoFormula is the one here.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The key has six columns, so each CdFormula, CdEtapa and TpEtapa combination can hold
        ' several numbered entries per month-year. For example, CdFormula 5, CdEtapa 1 and TpEtapa
        ' 2 with SqBaseFormula 1, 2 and 3 in the same nrMes and nrAno make three distinct rows.
        ' Inserting SqBaseFormula 2 again is rejected.
        If Not AuditaBaseDados_AuditaDB("GP", "BASEFORMULA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.BASEFORMULA_HISTORICO ("
            glbSQL = glbSQL & "   CdFormula SmallInt Not Null,"
            glbSQL = glbSQL & "   CdEtapa SmallInt Not Null,"
            glbSQL = glbSQL & "   TpEtapa SmallInt Not Null,"
            glbSQL = glbSQL & "   SqBaseFormula SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   TpLancamento VarChar(2)  Null,"
            glbSQL = glbSQL & "   CdConteudo SmallInt Null,"
            glbSQL = glbSQL & "   TpOperacao VarChar(1)  Null,"
            glbSQL = glbSQL & "   InMesReferencia SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_BASEFORMULA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdFormula,"
            glbSQL = glbSQL & "      CdEtapa,"
            glbSQL = glbSQL & "      TpEtapa,"
            glbSQL = glbSQL & "      SqBaseFormula,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' One row per CdIncidencia per month-year. inGravaFicha is Float while the other in-
        ' columns here are SmallInt or Int, so code that reads it as a flag must compare it
        ' numerically.
        If Not AuditaBaseDados_AuditaDB("GP", "INCIDENCIACALCULO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.INCIDENCIACALCULO_HISTORICO ("
            glbSQL = glbSQL & "   CdIncidencia SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   DsIncidencia VarChar(30)  Null,"
            glbSQL = glbSQL & "   CdVerba SmallInt Null,"
            glbSQL = glbSQL & "   tpValor SmallInt Null,"
            glbSQL = glbSQL & "   inGravaFicha Float Null,"
            glbSQL = glbSQL & "   inRetificacao SmallInt Null,"
            glbSQL = glbSQL & "   inSituacaoNegativo SmallInt Null,"
            glbSQL = glbSQL & "   inValorPessoa SmallInt Null,"
            glbSQL = glbSQL & "   inRetificacaoMovtoCompl Int Null,"
            glbSQL = glbSQL & "   inAvosProporcional13 SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_INCIDENCIACALCULO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdIncidencia,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' cdVerbaBaseEmpFolFer and cdverbaDescEmp13Slr are Float while the other cdVerba columns
        ' in this table are SmallInt. With Option Strict Off, VB converts silently when these are
        ' compared or assigned, so a fractional value would be rounded without error.
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOFUNDOPREVIDENCIA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.TIPOFUNDOPREVIDENCIA_HISTORICO ("
            glbSQL = glbSQL & "   cdFundoPrevidencia SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   dsFundoPrevidencia VarChar(50)  Null,"
            glbSQL = glbSQL & "   nrContrato Float Null,"
            glbSQL = glbSQL & "   cdVerbaBaseFolha SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaBaseFerias SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaBase13Slr SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaBaseEmpFolFer Float Null,"
            glbSQL = glbSQL & "   cdVerbaBaseEmp13Slr SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaDescFolha SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaDescFerias SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaDesc13Slr SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaDescEmpFolFer SmallInt Null,"
            glbSQL = glbSQL & "   cdverbaDescEmp13Slr Float Null,"
            glbSQL = glbSQL & "   InDeduzIRRF Int Null,"
            glbSQL = glbSQL & "   nmExecutavel VarChar(50)  Null,"
            glbSQL = glbSQL & "   dsParametro VarChar(150)  Null,"
            glbSQL = glbSQL & "   cdTipoPlano SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_TIPOFUNDOPREVIDENCIA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdFundoPrevidencia,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Holds only key columns, so a row's existence is the whole record. A cdVerba and
        ' cdTipoProcesso pair is either present for a month-year or absent, and inserting the same
        ' four values twice is rejected.
        If Not AuditaBaseDados_AuditaDB("GP", "VERBATIPOPROCESSO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VERBATIPOPROCESSO_HISTORICO ("
            glbSQL = glbSQL & " cdVerba SmallInt Not Null,"
            glbSQL = glbSQL & " cdTipoProcesso SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & " CONSTRAINT PK_VERBATIPOPROCESSO_HISTORICO Primary Key ("
            glbSQL = glbSQL & " cdVerba,"
            glbSQL = glbSQL & " cdTipoProcesso,nrMes,nrAno"
            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' One row per cdFaixa per month-year, with every non-key column nullable. cdFaixa here and
        ' CdFaixa in FAIXACALCULO_HISTORICO and INTERVALOFAIXA_HISTORICO key different tables, and
        ' nothing in these statements ties them together.
        If Not AuditaBaseDados_AuditaDB("GP", "FAIXATEMPO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.FAIXATEMPO_HISTORICO ("
            glbSQL = glbSQL & "   cdFaixa SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   dsFaixa VarChar(20)  Null,"
            glbSQL = glbSQL & "   nrDiasPerdidos SmallInt Null,"
            glbSQL = glbSQL & "   pcProgressao Float Null,"
            glbSQL = glbSQL & "   nrCiclosAbonar SmallInt Null,"
            glbSQL = glbSQL & "   inCriterioPagtoNovo VarChar(1)  Null,"
            glbSQL = glbSQL & "   dtInicioFaixa DateTime Null,"
            glbSQL = glbSQL & "   dtFimFaixa DateTime Null,"
            glbSQL = glbSQL & "   inCriterioInicio VarChar(1)  Null,"
            glbSQL = glbSQL & "   inCriterioCiclo VarChar(1)  Null,"
            glbSQL = glbSQL & "   inCriterioConcessao VarChar(1)  Null,"
            glbSQL = glbSQL & "   nrCiclosAquisicao SmallInt Null,"
            glbSQL = glbSQL & "   nrCiclosExtender SmallInt Null,"
            glbSQL = glbSQL & "   nrDiasSuspensao SmallInt Null,"
            glbSQL = glbSQL & "   inRetorno VarChar(1)  Null,"
            glbSQL = glbSQL & "   nrDiasLicenca Float Null,"
            glbSQL = glbSQL & "   nrMesesConcessao SmallInt Null,"
            glbSQL = glbSQL & "   nrMesesCritica SmallInt Null,"
            glbSQL = glbSQL & "   cdAfastamento SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaFaixa SmallInt Null,"
            glbSQL = glbSQL & "   nrLimitePeriodos SmallInt Null,"
            glbSQL = glbSQL & "   inApuraFaltasAfastSeparado Int Null,"
            glbSQL = glbSQL & "   inGrupo Int Null,"
            glbSQL = glbSQL & "   inDeduzirDiasFaltaLP SmallInt Null,"
            glbSQL = glbSQL & "   inNaoAlterarDataPeriodo SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_FAIXATEMPO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdFaixa,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by cdVerba, cdTipoCalculo and the month-year pair, with five nullable
        ' one-character columns. VERBATIPOPROCESSO_HISTORICO has the same key shape but no other
        ' columns.
        If Not AuditaBaseDados_AuditaDB("GP", "VERBATIPOCALCULO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VERBATIPOCALCULO_HISTORICO ("
            glbSQL = glbSQL & "   cdVerba SmallInt Not Null,"
            glbSQL = glbSQL & "   cdTipoCalculo SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   inAdmissao VarChar(1)  Null,"
            glbSQL = glbSQL & "   inDemissao VarChar(1)  Null,"
            glbSQL = glbSQL & "   inAfastamento VarChar(1)  Null,"
            glbSQL = glbSQL & "   inAusencia VarChar(1)  Null,"
            glbSQL = glbSQL & "   inFerias VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_VERBATIPOCALCULO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdVerba,"
            glbSQL = glbSQL & "      cdTipoCalculo,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Maps cdVerbaOrigem to a nullable cdVerbaDestino per cdVinculoEmpregaticio and
        ' month-year. cdVerbaDestino is outside the key, so one origin has at most one destination
        ' in a given month-year, and changing it means updating the row rather than adding one.
        If Not AuditaBaseDados_AuditaDB("GP", "VINCULOEMPREGATICIOVERBA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VINCULOEMPREGATICIOVERBA_HISTORICO ("
            glbSQL = glbSQL & "   cdVinculoEmpregaticio SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaOrigem SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaDestino SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_VINCULOEMPREGATICIOVERBA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdVinculoEmpregaticio,"
            glbSQL = glbSQL & "      cdVerbaOrigem,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by cdVerba, cdTipoMedia and the month-year pair. cdIndicadorEconomico comes first
        ' in the column list but is nullable and outside the key, so its position has no effect on
        ' uniqueness. All the remaining columns are nullable.
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.TIPOMEDIAINCIDENCIA_HISTORICO ("
            glbSQL = glbSQL & "   cdIndicadorEconomico SmallInt Null,"
            glbSQL = glbSQL & "   cdVerba SmallInt Not Null,"
            glbSQL = glbSQL & "   cdTipoMedia SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   inMesInicioPeriodo SmallInt Null,"
            glbSQL = glbSQL & "   nrMesesPeriodo SmallInt Null,"
            glbSQL = glbSQL & "   inBaseIntegralMes VarChar(1)  Null,"
            glbSQL = glbSQL & "   inIgnoraMediaVerba VarChar(1)  Null,"
            glbSQL = glbSQL & "   inConsideraMedia VarChar(1)  Null,"
            glbSQL = glbSQL & "   inAnoCalculo VarChar(1)  Null,"
            glbSQL = glbSQL & "   inMesesOcorrido VarChar(1)  Null,"
            glbSQL = glbSQL & "   inRefBaseMedia SmallInt Null,"
            glbSQL = glbSQL & "   inMaiorBase VarChar(1)  Null,"
            glbSQL = glbSQL & "   nrMaiorBase SmallInt Null,"
            glbSQL = glbSQL & "   inCorrecao VarChar(1)  Null,"
            glbSQL = glbSQL & "   cdVerbaBase SmallInt Null,"
            glbSQL = glbSQL & "   inMediaMesFerias VarChar(1)  Null,"
            glbSQL = glbSQL & "   inConsiderarDiasLancados VarChar(1)  Null,"
            glbSQL = glbSQL & "   inMaiorValor VarChar(1)  Null,"
            glbSQL = glbSQL & "   inConsideraMovtoContr SmallInt Null,"
            glbSQL = glbSQL & "   nrOcorrencias SmallInt Null,"
            glbSQL = glbSQL & "   inRetificacao SmallInt Null,"
            glbSQL = glbSQL & "   inMediaMesAfastamento SmallInt Null,"
            glbSQL = glbSQL & "   inMediaDSR SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_TIPOMEDIAINCIDENCIA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdVerba,"
            glbSQL = glbSQL & "      cdTipoMedia,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Stores VlPiso and VlTeto as nullable Floats per CdFaixa per month-year. The statement
        ' declares no check constraint, so nothing in the database enforces VlPiso not exceeding
        ' VlTeto.
        If Not AuditaBaseDados_AuditaDB("GP", "FAIXACALCULO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.FAIXACALCULO_HISTORICO ("
            glbSQL = glbSQL & "   CdFaixa SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   DsFaixa VarChar(20)  Null,"
            glbSQL = glbSQL & "   VlPiso Float Null,"
            glbSQL = glbSQL & "   VlTeto Float Null,"
            glbSQL = glbSQL & "   TpFaixa VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_FAIXACALCULO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdFaixa,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The key is CdFaixa, SqIntervalo, nrMes and nrAno, so the intervals of one CdFaixa are
        ' numbered by SqIntervalo within each month-year. For example, CdFaixa 2 with SqIntervalo
        ' 1, 2 and 3 makes three rows, and repeating SqIntervalo 2 is rejected.
        If Not AuditaBaseDados_AuditaDB("GP", "INTERVALOFAIXA_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.INTERVALOFAIXA_HISTORICO ("
            glbSQL = glbSQL & "   CdFaixa SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   SqIntervalo SmallInt Not Null,"
            glbSQL = glbSQL & "   VlFinalIntervalo Float Null,"
            glbSQL = glbSQL & "   PcIntervalo Float Null,"
            glbSQL = glbSQL & "   VlIntervalo Float Null,"
            glbSQL = glbSQL & "   TpOperacao VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_INTERVALOFAIXA_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdFaixa,"
            glbSQL = glbSQL & "      SqIntervalo,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' One row per CdConstante per month-year. CdGrupoConstante is nullable and outside the
        ' key, so two constants in the same group still need different CdConstante values.
        If Not AuditaBaseDados_AuditaDB("GP", "CONSTANTECALCULO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.CONSTANTECALCULO_HISTORICO ("
            glbSQL = glbSQL & "   CdConstante SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   CdGrupoConstante SmallInt Null,"
            glbSQL = glbSQL & "   DsConstante VarChar(20)  Null,"
            glbSQL = glbSQL & "   VlConstante Float Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_CONSTANTECALCULO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdConstante,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Extends the key shape of VINCULOEMPREGATICIOVERBA_HISTORICO with cdPersonalizacao
        ' between the vinculo code and the origin code. The same cdVerbaOrigem can therefore map
        ' to different destinations under each cdPersonalizacao in one month-year. The two
        ' destination pairs, plain and LiqPago, are both nullable.
        If Not AuditaBaseDados_AuditaDB("GP", "VINCULOEMPREGATICIOVERBACUSTOM_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VINCULOEMPREGATICIOVERBACUSTOM_HISTORICO ("
            glbSQL = glbSQL & "   cdVinculoEmpregaticio SmallInt Not Null,"
            glbSQL = glbSQL & "   cdPersonalizacao SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerbaOrigem SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   tpCategoriaDestino VarChar(1)  Null,"
            glbSQL = glbSQL & "   dsPersonalizacao VarChar(50)  Null,"
            glbSQL = glbSQL & "   cdVerbaDestino SmallInt Null,"
            glbSQL = glbSQL & "   cdVerbaDestinoLiqPago SmallInt Null,"
            glbSQL = glbSQL & "   tpCategoriaDestinoLiqPago VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_VINCULOEMPREGATICIOVERBACUSTOM_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdVinculoEmpregaticio,"
            glbSQL = glbSQL & "      cdPersonalizacao,"
            glbSQL = glbSQL & "      cdVerbaOrigem,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' One row per CdVinculoEmpregaticio per month-year. vlPiso and vlTeto repeat the nullable
        ' Float pair found in FAIXACALCULO_HISTORICO, again with no check between them.
        If Not AuditaBaseDados_AuditaDB("GP", "VINCULOEMPREGATICIO_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.VINCULOEMPREGATICIO_HISTORICO ("
            glbSQL = glbSQL & "   CdVinculoEmpregaticio SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   DsVinculoEmpregaticio VarChar(30)  Null,"
            glbSQL = glbSQL & "   InFGTS VarChar(1)  Null,"
            glbSQL = glbSQL & "   CdVinculoRais SmallInt Null,"
            glbSQL = glbSQL & "   tpFGTS VarChar(1)  Null,"
            glbSQL = glbSQL & "   tpINSS VarChar(1)  Null,"
            glbSQL = glbSQL & "   cdCategoriaTrabalhador SmallInt Null,"
            glbSQL = glbSQL & "   cdDirf SmallInt Null,"
            glbSQL = glbSQL & "   vlPiso Float Null,"
            glbSQL = glbSQL & "   vlTeto Float Null,"
            glbSQL = glbSQL & "   tpRegimeContrato VarChar(1)  Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_VINCULOEMPREGATICIO_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdVinculoEmpregaticio,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' A key-only table like VERBATIPOPROCESSO_HISTORICO: a CdIncidencia and cdVerba pair is
        ' either listed for a month-year or not. Its constraint name is written in mixed case,
        ' whereas this table's name in both the audit call and the CREATE is upper case.
        If Not AuditaBaseDados_AuditaDB("GP", "INCIDENCIACALCULORETDESPREZAR_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.INCIDENCIACALCULORETDESPREZAR_HISTORICO ("
            glbSQL = glbSQL & "   CdIncidencia SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerba SmallInt Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   CONSTRAINT PK_IncidenciaCalculoRetDesprezar_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      CdIncidencia,"
            glbSQL = glbSQL & "      cdVerba,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' The same key-only shape, with cdFormula in place of CdIncidencia. The table name is
        ' written in mixed case, and the audit call and CREATE TABLE use the identical spelling,
        ' which must be kept when either is edited.
        If Not AuditaBaseDados_AuditaDB("GP", "FormulaRetDesprezar_HISTORICO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.FormulaRetDesprezar_HISTORICO ("
            glbSQL = glbSQL & "   cdFormula SmallInt Not Null,"
            glbSQL = glbSQL & "   cdVerba SmallInt Not Null, "
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   CONSTRAINT PK_FormulaRetDesprezar_HISTORICO Primary Key ("
            glbSQL = glbSQL & "      cdFormula,"
            glbSQL = glbSQL & "      cdVerba,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Keyed by CdEscala, dtEscala and the month-year pair, so one CdEscala can hold several
        ' rows in a month-year when dtEscala differs. The same schema-wide rule for constraint
        ' names applies to the PK_ESCALA name given below. Unlike the other tables' constraint
        ' names, it has no _HISTORICO suffix.
        If Not AuditaBaseDados_AuditaDB("GP", "ESCALA_Historico", " ", " ", 0) Then
            glbSQL = "CREATE TABLE dbo.ESCALA_Historico ("
            glbSQL = glbSQL & "   CdEscala SmallInt Not Null,"
            glbSQL = glbSQL & "   dtEscala DateTime Not Null,"
            glbSQL = glbSQL & "   nrMes SmallInt Not Null,"
            glbSQL = glbSQL & "   nrAno SmallInt Not Null,"
            glbSQL = glbSQL & "   DsEscala VarChar(20)  Null,"
            glbSQL = glbSQL & "   NrDias SmallInt Null,"
            glbSQL = glbSQL & "   DsConteudo Text  Null,"
            glbSQL = glbSQL & "   nrHorasDia Float Null,"
            glbSQL = glbSQL & "   nrHorasNoturnasDia Float Null,"
            glbSQL = glbSQL & "   nrHorasExcedeDia Float Null,"
            glbSQL = glbSQL & "   nrHorasExcedeNoturnasDia Float Null,"
            glbSQL = glbSQL & "   InAjusteMes30Dias SmallInt Null,"
            glbSQL = glbSQL & "   inHorario SmallInt Null,"
            glbSQL = glbSQL & "   inAjusteFev30Dias SmallInt Null,"
            glbSQL = glbSQL & "   inJornadaMensal SmallInt Null,"
            glbSQL = glbSQL & "   inAjusteHorasJornada SmallInt Null,"
            glbSQL = glbSQL & "   nrDiaInicioFalta SmallInt Null,"
            glbSQL = glbSQL & "   inMesAntFalta SmallInt Null,"
            glbSQL = glbSQL & "   dsRevezamento VarChar(15)  Null,"
            glbSQL = glbSQL & "   inContaDiasNaoTrabalhados SmallInt Null,"
            glbSQL = glbSQL & "   inDataPonto SmallInt Null,"
            glbSQL = glbSQL & "   inMesAntPonto SmallInt Null,"
            glbSQL = glbSQL & "   nrDiaInicioPonto SmallInt Null,"
            glbSQL = glbSQL & "   inRegraFaltasDias SmallInt Null, "
            glbSQL = glbSQL & "   CONSTRAINT PK_ESCALA Primary Key ("
            glbSQL = glbSQL & "      CdEscala,"
            glbSQL = glbSQL & "      dtEscala,nrMes,nrAno"
            glbSQL = glbSQL & "      )"
            glbSQL = glbSQL & "   )"

            ' As with FORMULA_HISTORICO, 512 is passed because this is the other table with a Text
            ' column, DsConteudo.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                ' This last block has no Exit Sub after setting the flag. Control falls through to
                ' End Sub, which has the same effect because no block follows.
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

End Module
