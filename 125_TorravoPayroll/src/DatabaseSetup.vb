' Runs the version step numbered 5150102 and defines history tables for payroll reference data.
' Each history table carries a DtReferencia column that joins the primary key, so several dated
' versions of one row can coexist. Every table builder follows the same path: it asks
' AuditaBaseDados about the table, and only when that returns False does it assemble a CREATE
' TABLE statement in the shared glbSQL string, run it through supCreateRecordset, and call
' subTrataErro on failure. Because glbSQL is global and each builder rebuilds it from scratch, a
' statement must be executed before the next builder starts. The first five builders target
' glbDatabase under the GPG audit key, and the rest target glbDataBaseEmpresa under GP.
Imports SULibrary

Partial Module DatabaseSetup

  ''' <summary>
  ''' Runs the step in two stages: supAtualizaVersao is called first, and AtualizaVersaoEmpresa runs
  ''' only when it returns True, with the same number passed as both arguments to each call.
  ''' </summary>
  Public Sub AtualizaVersao5150102()
   
   ' Any runtime error in either call jumps to TrataErro, which is the last line of the Sub, so a
   ' failure ends the step without raising anything to the caller.
   On Error GoTo TrataErro

   If supAtualizaVersao(5150102, 5150102) Then
      Call AtualizaVersaoEmpresa(5150102, 5150102)
   End If

' Reached both by falling through after a normal run and by the error jump; nothing follows it, so
' both paths simply leave the Sub.
TrataErro:

  End Sub
  
  
#Region " Criação Tabelas "

  ''' <summary>
  ''' Creates the termination-type history in the main database; the key CdDesligamento, cdEmpresa,
  ''' DtReferencia lets one termination code of one company hold one row per reference date.
  ''' </summary>
  Private Sub CriarTabela_TIPODESLIGAMENTO_HISTORICO()

    ' The create runs only when AuditaBaseDados returns False for this table under the GPG key, so
    ' running the setup again does not reissue the statement for a table it reports.
    If Not AuditaBaseDados("GPG", "TIPODESLIGAMENTO_HISTORICO", "", "", 0) Then
      ' The fragments are joined with no separator, so each must end in a comma, space or
      ' parenthesis to keep tokens from fusing when lines are added or moved.
      glbSQL = "CREATE TABLE TIPODESLIGAMENTO_HISTORICO("
      glbSQL = glbSQL & "    cdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "    CdDesligamento smallint NOT NULL,"
      glbSQL = glbSQL & "    InRecolheGrfp varchar(1) NULL,"
      glbSQL = glbSQL & "    DsDesligamento varchar(50) NULL,"
      glbSQL = glbSQL & "    CdRais smallint NULL,"
      glbSQL = glbSQL & "    CdCaged smallint NULL,"
      glbSQL = glbSQL & "    InAvisoPrevio varchar(1) NULL,"
      glbSQL = glbSQL & "    cdTipoMediaAvisoPrevio smallint NULL,"
      glbSQL = glbSQL & "    nrDiasAvisoPrevio smallint NULL,"
      ' DtReferencia is DATE here, so the key compares whole days: code 5 of company 1 can hold
      ' rows dated on two different days, but a second row on the same day is rejected, since
      ' IGNORE_DUP_KEY is OFF.
      glbSQL = glbSQL & "    DtReferencia DATE NOT NULL,"
      glbSQL = glbSQL & "  CONSTRAINT Idx033_PrimaryKey_historico PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & "    CdDesligamento ASC,"
      glbSQL = glbSQL & "    cdEmpresa ASC,"
      glbSQL = glbSQL & "    DtReferencia Asc"
      ' FILLFACTOR = 80 leaves about a fifth of each index leaf page free when the index is built;
      ' the closing parenthesis on the next line ends the column list opened by CREATE TABLE.
      glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & " )"

      ' The statement goes to glbDatabase with its ODBC counterpart; a False result calls
      ' subTrataErro, and the Sub then ends.
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates the termination-interval history; vlMesesMinimo is part of the key, so one termination
  ''' code of one company can hold several rows with different minimums, each versioned by
  ''' DtReferencia.
  ''' </summary>
  Private Sub CriarTabela_INTERVALODESLIGAMENTO_HISTORICO()

    If Not AuditaBaseDados("GPG", "INTERVALODESLIGAMENTO_HISTORICO", "", "", 0) Then
      glbSQL = " CREATE TABLE INTERVALODESLIGAMENTO_HISTORICO("
      glbSQL = glbSQL & "    cdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "    CdSaqueFgts varchar(10) NULL,"
      glbSQL = glbSQL & "    pcMultaAtraso float NULL,"
      glbSQL = glbSQL & "    CdDesligamento smallint NOT NULL,"
      ' vlMesesMinimo is NOT NULL because it sits in the primary key, which SQL Server requires of
      ' key columns, while vlMesesMaximo outside the key may be NULL.
      glbSQL = glbSQL & "    vlMesesMinimo smallint NOT NULL,"
      glbSQL = glbSQL & "    vlMesesMaximo smallint NULL,"
      glbSQL = glbSQL & "    InSaldoSalario varchar(1) NULL,"
      glbSQL = glbSQL & "    in13Salario varchar(1) NULL,"
      glbSQL = glbSQL & "    cdTipoMedia13Salario smallint NULL,"
      glbSQL = glbSQL & "    InFeriasVencidas varchar(1) NULL,"
      glbSQL = glbSQL & "    pcFeriasVencidas1Terco float NULL,"
      glbSQL = glbSQL & "    pcFeriasVencidas1TercoMedia float NULL,"
      glbSQL = glbSQL & "    pcFeriasProporcionaisTercoMed float NULL,"
      glbSQL = glbSQL & "    cdTipoMediaFeriasVencidas smallint NULL,"
      glbSQL = glbSQL & "    InFeriasProporcionais varchar(1) NULL,"
      glbSQL = glbSQL & "    pcFeriasProporcionais1Terco float NULL,"
      glbSQL = glbSQL & "    cdTipoMediaFeriasProporcionais smallint NULL,"
      glbSQL = glbSQL & "    CdMovimentacaoFgts varchar(2) NULL,"
      glbSQL = glbSQL & "    pcFGTSMulta float NULL,"
      glbSQL = glbSQL & "    InSaldoSalarioAnalitico varchar(1) NULL,"
      glbSQL = glbSQL & "    in14Salario varchar(1) NULL,"
      glbSQL = glbSQL & "    cdTipoMedia14Salario smallint NULL,"
      glbSQL = glbSQL & "    DtReferencia DATE NOT NULL,"
      glbSQL = glbSQL & "CONSTRAINT Idx012_PrimaryKey_historico PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "  CdDesligamento ASC,"
      glbSQL = glbSQL & "  vlMesesMinimo ASC,"
      glbSQL = glbSQL & "  cdEmpresa ASC,"
      glbSQL = glbSQL & "  DtReferencia Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates IR_HISTORICO keyed by DtReferencia first, then cdTabelaIR and cdEmpresa, so the
  ''' clustered order groups rows by reference date rather than by company.
  ''' </summary>
  Private Sub CriarTabela_IR_HISTORICO()

    If Not AuditaBaseDados("GPG", "IR_HISTORICO", "", "", 0) Then
      glbSQL = " CREATE TABLE IR_HISTORICO("
      glbSQL = glbSQL & "  cdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "  cdTabelaIR smallint NOT NULL,"
      ' Unlike the DATE columns of the termination tables, DtReferencia here is datetime, so two
      ' rows differing only in time of day count as distinct keys.
      glbSQL = glbSQL & "  DtReferencia datetime NOT NULL,"
      glbSQL = glbSQL & "  VlPiso float NULL,"
      glbSQL = glbSQL & "  VlDependente float NULL,"
      glbSQL = glbSQL & "  NrLimiteDependente smallint NULL,"
      glbSQL = glbSQL & "  VDeducaoEstatutario65 float NULL,"
      glbSQL = glbSQL & "  CONSTRAINT Idx014_PrimaryKey_historico PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "  ("
      glbSQL = glbSQL & "     DtReferencia ASC,"
      glbSQL = glbSQL & "     cdTabelaIR Asc,"
      glbSQL = glbSQL & "     cdEmpresa Asc"
      glbSQL = glbSQL & "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & "  )"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Rows are identified by dtReferencia, sqIntervalo and cdEmpresa, so one company and date can
  ''' hold a numbered sequence such as sqIntervalo 1, 2 and 3, while reusing a number under the same
  ''' date and company is rejected.
  ''' </summary>
  Private Sub CriarTabela_INSS_HISTORICO()

    If Not AuditaBaseDados("GPG", "INSS_HISTORICO", "", "", 0) Then
      glbSQL = "   CREATE TABLE INSS_HISTORICO("
      glbSQL = glbSQL & "    cdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "    dtReferencia datetime NOT NULL,"
      glbSQL = glbSQL & "    sqIntervalo smallint NOT NULL,"
      glbSQL = glbSQL & "    vlFinalIntervalo float NULL,"
      glbSQL = glbSQL & "    pcEmpregado float NULL,"
      glbSQL = glbSQL & "    pcIR float NULL,"
      glbSQL = glbSQL & "   CONSTRAINT Idx011_PrimaryKey_historico PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "  ( "
      glbSQL = glbSQL & "   dtReferencia ASC,"
      glbSQL = glbSQL & "   sqIntervalo Asc,"
      glbSQL = glbSQL & "   cdEmpresa Asc "
      glbSQL = glbSQL & "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & "  )"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates INTERVALOIR_HISTORICO with a four-column key that adds SqIntervalo to the IR_HISTORICO
  ''' key, so several numbered rows sit under each cdTabelaIR, company and datetime reference.
  ''' </summary>
  Private Sub CriaTabela_INTERVALOIR_HISTORICO()

    If Not AuditaBaseDados("GPG", "INTERVALOIR_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE INTERVALOIR_HISTORICO( "
      glbSQL = glbSQL & "  cdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "  cdTabelaIR smallint NOT NULL,"
      glbSQL = glbSQL & "  DtReferencia datetime NOT NULL,"
      glbSQL = glbSQL & "  SqIntervalo smallint NOT NULL,"
      glbSQL = glbSQL & "  VlFinalIntervalo float NULL,"
      glbSQL = glbSQL & "  PcIntervalo float NULL,"
      glbSQL = glbSQL & "  VlDeduzir float NULL,"
      ' Constraint names share one namespace per schema in SQL Server, so each Idx..._historico
      ' name used by these builders must differ from every other object name in the target
      ' database.
      glbSQL = glbSQL & "  CONSTRAINT Idx013_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "  ("
      glbSQL = glbSQL & "    DtReferencia ASC,"
      glbSQL = glbSQL & "    SqIntervalo ASC,"
      glbSQL = glbSQL & "    cdTabelaIR Asc,"
      glbSQL = glbSQL & "    cdEmpresa Asc"
      glbSQL = glbSQL & "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & "  )"

      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' From here on the builders use the GP audit key and create tables in glbDataBaseEmpresa, so
  ''' these histories live in the company database rather than in glbDatabase.
  ''' </summary>
  Private Sub CriaTabela_VERBAVENCIMENTOLIQUIDO_HISTORICO()

    If Not AuditaBaseDados("GP", "VERBAVENCIMENTOLIQUIDO_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE VERBAVENCIMENTOLIQUIDO_HISTORICO( "
      ' This table has no cdEmpresa column; its key is cdVerbaOrigem, tpCalculo and DtReferencia,
      ' and cdverbaDestino stays nullable outside the key.
      glbSQL = glbSQL & "  cdVerbaOrigem smallint NOT NULL,"
      glbSQL = glbSQL & "  tpCalculo smallint NOT NULL,"
      glbSQL = glbSQL & "  cdverbaDestino smallint NULL,"
      glbSQL = glbSQL & "  DtReferencia date NOT NULL,"
      glbSQL = glbSQL & " CONSTRAINT [PK_VerbaVencimentoLiquido_Historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "   [cdVerbaOrigem] ASC,"
      glbSQL = glbSQL & "   [tpCalculo] Asc,"
      glbSQL = glbSQL & "   [DtReferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & ") "

      ' Runs against glbDataBaseEmpresa and glbDatabaseEmpresaODBC, matching the GP key used in
      ' the audit check above.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates EMPRESATRANSPORTE_HISTORICO keyed by CdLotacao, CdEmpresaTransp and DtReferencia, so
  ''' one transport company code can appear under several CdLotacao values, each with one row per
  ''' day.
  ''' </summary>
  Private Sub CriaTabela_EMPRESATRANSPORTE_HISTORICO()

    If Not AuditaBaseDados("GP", "EMPRESATRANSPORTE_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE EMPRESATRANSPORTE_HISTORICO( "
      glbSQL = glbSQL & "  CdLotacao varchar(50) NOT NULL,"
      glbSQL = glbSQL & "  inUsaCartao smallint NULL,"
      glbSQL = glbSQL & "  CdEmpresaTransp smallint NOT NULL,"
      glbSQL = glbSQL & "  DsEmpresaTransp varchar(30) NULL,"
      glbSQL = glbSQL & "  TpInscricao smallint NULL,"
      glbSQL = glbSQL & "  NrInscricao float NULL,"
      glbSQL = glbSQL & "  NrFone int NULL,"
      glbSQL = glbSQL & "  NrFax int NULL,"
      glbSQL = glbSQL & "  NrDDD smallint NULL,"
      glbSQL = glbSQL & "  NrDDDFax smallint NULL,"
      glbSQL = glbSQL & "  cdVerba smallint NULL,"
      glbSQL = glbSQL & "  cdVerbaDesconto smallint NULL,"
      glbSQL = glbSQL & "  DtReferencia date NOT NULL,"
      glbSQL = glbSQL & " CONSTRAINT [Idx041_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & "   [CdLotacao] ASC,"
      glbSQL = glbSQL & "   [CdEmpresaTransp] Asc,"
      glbSQL = glbSQL & "   [DtReferencia] Asc"
      glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates AGENTENOCIVO_HISTORICO with a two-column key, cdAgenteNocivo plus a DATE DtReferencia,
  ''' so each code holds at most one row per day.
  ''' </summary>
  Private Sub CriaTabela_AGENTENOCIVO_HISTORICO()

    If Not AuditaBaseDados("GP", "AGENTENOCIVO_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE AGENTENOCIVO_HISTORICO("
      glbSQL = glbSQL & "     cdAgenteNocivo smallint NOT NULL,"
      glbSQL = glbSQL & "     dsAgenteNocivo varchar(50) NULL,"
      glbSQL = glbSQL & "     pcSat float NULL,"
      glbSQL = glbSQL & "     pcPericulosidade float NULL,"
      glbSQL = glbSQL & "     pcInsalubridade float NULL,"
      glbSQL = glbSQL & "     nrAnosAposentadoriaHomem smallint NULL,"
      glbSQL = glbSQL & "     nrAnosAposentadoriaMulher smallint NULL,"
      glbSQL = glbSQL & "     cdVerbaInsalubridade smallint NULL,"
      glbSQL = glbSQL & "     cdVerbaPericulosidade smallint NULL,"
      glbSQL = glbSQL & "     DtReferencia date NOT NULL,"
      glbSQL = glbSQL & " CONSTRAINT [Idx000_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "   [cdAgenteNocivo] Asc,"
      glbSQL = glbSQL & "   [DtReferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates INSTALACAODEPENDENTE_HISTORICO keyed by the verb code and DtReferencia, so each code
  ''' holds one row per day; the four remaining columns are nullable settings outside the key.
  ''' </summary>
  Private Sub CriaTabela_INSTALACAODEPENDENTE_HISTORICO()

    If Not AuditaBaseDados("GP", "INSTALACAODEPENDENTE_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE INSTALACAODEPENDENTE_HISTORICO("
      glbSQL = glbSQL & "     CdVerba smallint NOT NULL,"
      glbSQL = glbSQL & "     NrIdadeLimite smallint NULL,"
      glbSQL = glbSQL & "     InLimite varchar(1) NULL,"
      glbSQL = glbSQL & "     InPagaNasFerias varchar(1) NULL,"
      glbSQL = glbSQL & "     inProporcionalInicio varchar(1) NULL,"
      glbSQL = glbSQL & "     DtReferencia date NOT NULL ,"
      glbSQL = glbSQL & "   CONSTRAINT [Idx124_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "( "
      glbSQL = glbSQL & "  [cdverba] Asc,"
      glbSQL = glbSQL & "  [DtReferencia] Asc"
      glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates INSTALACAOFPAS_HISTORICO keyed by TpInscricao, NrInscricao, TpAtividade and
  ''' DtReferencia; all four are declared NOT NULL, as primary key columns must be in SQL Server.
  ''' </summary>
  Private Sub CriaTabela_INSTALACAOFPAS_HISTORICO()

    If Not AuditaBaseDados("GP", "INSTALACAOFPAS_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE INSTALACAOFPAS_HISTORICO("
      glbSQL = glbSQL & "     InPagamento varchar(1) NULL,"
      glbSQL = glbSQL & "     NrInscricao float NOT NULL,"
      glbSQL = glbSQL & "     TpInscricao smallint NOT NULL,"
      glbSQL = glbSQL & "     TpAtividade varchar(1) NOT NULL,"
      glbSQL = glbSQL & "     VlPendente float NULL,"
      glbSQL = glbSQL & "     CdFPAS smallint NULL,"
      glbSQL = glbSQL & "     CdTerceiro smallint NULL,"
      glbSQL = glbSQL & "     CdSAT float NULL,"
      glbSQL = glbSQL & "     PcAcidenteTrabalho float NULL,"
      glbSQL = glbSQL & "     PcContribuicaoEmpresa float NULL,"
      glbSQL = glbSQL & "     InEmissaoGuiaUnica varchar(1) NULL,"
      glbSQL = glbSQL & "     InEmissaoTransporte varchar(1) NULL,"
      glbSQL = glbSQL & "     CdPagamentoGps smallint NULL,"
      glbSQL = glbSQL & "     vlFAP float NULL,"
      glbSQL = glbSQL & "     vlRATReajustado float NULL,"
      ' These four process columns are NOT NULL with defaults, so an INSERT that omits them stores
      ' 0 in the type columns and a single space in the code columns instead of failing.
      glbSQL = glbSQL & "     tpProcessoRAT int NOT NULL DEFAULT ((0)),"
      glbSQL = glbSQL & "     CdProcessoRAT varchar(20) NOT NULL DEFAULT (' '),"
      glbSQL = glbSQL & "     TpProcessoFAP int NOT NULL DEFAULT ((0)),"
      glbSQL = glbSQL & "     CdProcessoFAP varchar(20) NOT NULL DEFAULT (' '),"
      glbSQL = glbSQL & "     DtReferencia date not NULL ,"
      glbSQL = glbSQL & "     CONSTRAINT [Idx127_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & "    [TpInscricao] ASC,"
      glbSQL = glbSQL & "    [NrInscricao] ASC,"
      glbSQL = glbSQL & "    [TpAtividade] Asc,"
      glbSQL = glbSQL & "    [DtReferencia] Asc"
      glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates SALARIOESTRUTURA_HISTORICO, one row per cdEstruturaSalarial per day; its key code is
  ''' int, wider than the smallint codes used in most of the other tables.
  ''' </summary>
  Private Sub CriaTabela_SALARIOESTRUTURA_HISTORICO()

    If Not AuditaBaseDados("GP", "SALARIOESTRUTURA_HISTORICO", "", "", 0) Then
      glbSQL = " CREATE TABLE SALARIOESTRUTURA_HISTORICO( "
      glbSQL = glbSQL & "     cdEstruturaSalarial int NOT NULL,"
      glbSQL = glbSQL & "     dsEstruturaSalarial varchar(50) NULL,"
      glbSQL = glbSQL & "     dsMascara varchar(50) NULL,"
      glbSQL = glbSQL & "     DtReferencia date NOT NULL, "
      glbSQL = glbSQL & " CONSTRAINT [Idx199_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "   [cdEstruturaSalarial] Asc,"
      glbSQL = glbSQL & "   [DtReferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' The key cdEstruturaSalarial, cdNivelSalarial, DtReferencia extends the
  ''' SALARIOESTRUTURA_HISTORICO key with the level, so structure 1 with levels 1 and 2 on the same
  ''' date gives two distinct rows.
  ''' </summary>
  Private Sub CriaTabela_SALARIOESTRUTURANIVEL_HISTORICO()

    If Not AuditaBaseDados("GP", "SALARIOESTRUTURANIVEL_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE SALARIOESTRUTURANIVEL_HISTORICO( "
      glbSQL = glbSQL & "  cdEstruturaSalarial int NOT NULL,"
      glbSQL = glbSQL & "  cdNivelSalarial int NOT NULL,"
      glbSQL = glbSQL & "  dsNivelSalarial varchar(30) NULL,"
      glbSQL = glbSQL & "  DtReferencia date NOT NULL, "
      glbSQL = glbSQL & " CONSTRAINT [Idx200_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & "    [cdEstruturaSalarial] ASC,"
      glbSQL = glbSQL & "    [cdNivelSalarial] Asc,"
      glbSQL = glbSQL & "    [DtReferencia] Asc"
      glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Creates VERBAAFASTAMENTO_HISTORICO, pairing each CdAfastamento with a CdVerba per reference
  ''' date; the four In flags are single-character nullable columns outside the key.
  ''' </summary>
  Private Sub CriaTabela_VERBAAFASTAMENTO_HISTORICO()

    If Not AuditaBaseDados("GP", "VERBAAFASTAMENTO_HISTORICO", "", "", 0) Then
      glbSQL = "CREATE TABLE VERBAAFASTAMENTO_HISTORICO("
      glbSQL = glbSQL & "  CdAfastamento smallint NOT NULL,"
      glbSQL = glbSQL & "  CdVerba smallint NOT NULL,"
      glbSQL = glbSQL & "  InInicioAfastamento varchar(1) NULL,"
      glbSQL = glbSQL & "  InDuranteAfastamento varchar(1) NULL,"
      glbSQL = glbSQL & "  InRetornoAfastamento varchar(1) NULL,"
      glbSQL = glbSQL & "  InInicioFimAfastamento varchar(1) NULL,"
      glbSQL = glbSQL & "  DtReferencia date NOT NULL, "
      glbSQL = glbSQL & " CONSTRAINT [Idx232_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "   [CdAfastamento] ASC,"
      glbSQL = glbSQL & "  [cdverba] Asc,"
      glbSQL = glbSQL & "  [DtReferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ")"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSQLDB, glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

#End Region

End Module
