' Creates history tables, each a *_HISTORICO table whose key adds a reference date to the columns
' that identify a row. Each routine first calls AuditaBaseDados with a group code ("GPG" or "GP")
' and the table name, and builds SQL only when that call returns False. The DDL is assembled in
' the shared global glbSQL and run through supCreateRecordset, and subTrataErro is called if that
' returns False. The "GPG" tables run on glbDatabase/glbDataBaseODBC and the "GP" tables on
' glbDataBaseEmpresa/glbDatabaseEmpresaODBC. No routine depends on another, but all of them
' overwrite glbSQL, so they must not interleave.
Imports SULibrary

Partial Module GpSchemaUpgrades

  ''' <summary>
  ''' Builds INSS_HISTORICO in the glbDatabase connection, keyed by reference date, interval
  ''' sequence and company.
  ''' </summary>
  Private Sub CriarTabela_INSS_HISTORICO()

    ' Runs the DDL only when AuditaBaseDados returns False, so once it returns True for this table
    ' a repeat call does nothing.
    If Not AuditaBaseDados("GPG", "INSS_HISTORICO", "", "", 0S) Then
      ' Starts with "=" rather than "&=" so text left in glbSQL by an earlier routine is discarded
      ' before this statement is built.
      glbSQL = "   CREATE TABLE INSS_HISTORICO("
      glbSQL &= "    cdEmpresa smallint NOT NULL,"
      glbSQL &= "    dtReferencia datetime NOT NULL,"
      glbSQL &= "    sqIntervalo smallint NOT NULL,"
      glbSQL &= "    vlFinalIntervalo float NULL,"
      glbSQL &= "    pcEmpregado float NULL,"
      glbSQL &= "    pcIR float NULL,"
      ' Fragments are joined with no separator, so each relies on its own leading spaces or
      ' punctuation; dropping a leading space can fuse tokens such as "NULL,CONSTRAINT".
      glbSQL &= "   CONSTRAINT Idx011_PrimaryKey_historico PRIMARY KEY CLUSTERED"
      glbSQL &= "  ( "
      ' Clustered order is date first, so all intervals of one reference date sit together; (date
      ' D, interval 1, company 3) and (date D, interval 1, company 4) are separate rows.
      glbSQL &= "   dtReferencia ASC,"
      glbSQL &= "   sqIntervalo Asc,"
      glbSQL &= "   cdEmpresa Asc "
      ' With IGNORE_DUP_KEY = OFF, inserting a second row with the same date, interval and company
      ' fails with an error instead of being silently skipped. FILLFACTOR = 80 leaves about 20%
      ' free space in leaf pages when the index is built.
      glbSQL &= "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL &= "  )"
      ' Failure does not stop the caller here: subTrataErro is called and the sub then returns
      ' normally.
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()
    End If

  End Sub

  ''' <summary>
  ''' Builds INTERVALOIR_HISTORICO in glbDatabase. Like INSS_HISTORICO, it keeps a datetime
  ''' DtReferencia, so two snapshots on the same day with different times do not collide.
  ''' </summary>
  Private Sub CriaTabela_INTERVALOIR_HISTORICO()

    If Not AuditaBaseDados("GPG", "INTERVALOIR_HISTORICO", "", "", 0S) Then
      glbSQL = "CREATE TABLE INTERVALOIR_HISTORICO( "
      glbSQL &= "  cdEmpresa smallint NOT NULL,"
      glbSQL &= "  cdTabelaIR smallint NOT NULL,"
      glbSQL &= "  DtReferencia datetime NOT NULL,"
      glbSQL &= "  SqIntervalo smallint NOT NULL,"
      glbSQL &= "  VlFinalIntervalo float NULL,"
      glbSQL &= "  PcIntervalo float NULL,"
      glbSQL &= "  VlDeduzir float NULL,"
      ' The key adds cdTabelaIR to the INSS pattern, so the same interval number can exist once
      ' per IR table, company and date.
      glbSQL &= "  CONSTRAINT Idx013_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL &= "  ("
      glbSQL &= "    DtReferencia ASC,"
      glbSQL &= "    SqIntervalo ASC,"
      glbSQL &= "    cdTabelaIR Asc,"
      glbSQL &= "    cdEmpresa Asc"
      glbSQL &= "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= "  )"
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()
    End If

  End Sub

  ''' <summary>
  ''' Builds VERBAVENCIMENTOLIQUIDO_HISTORICO on the company database connection
  ''' (glbDataBaseEmpresa), not glbDatabase.
  ''' </summary>
  Private Sub CriaTabela_VERBAVENCIMENTOLIQUIDO_HISTORICO()

    If Not AuditaBaseDados("GP", "VERBAVENCIMENTOLIQUIDO_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE VERBAVENCIMENTOLIQUIDO_HISTORICO( "
      glbSQL &= "  cdVerbaOrigem smallint NOT NULL,"
      glbSQL &= "  tpCalculo smallint NOT NULL,"
      glbSQL &= "  cdverbaDestino smallint NULL,"
      ' The date type stores no time part, so two snapshots of one (cdVerbaOrigem, tpCalculo) on
      ' the same day share a key, and the second insert fails.
      glbSQL &= "  DtReferencia date NOT NULL,"
      ' SQL Server requires constraint names to be unique within a schema, so any new history
      ' table needs a name not already used in that database.
      glbSQL &= " CONSTRAINT [PK_VerbaVencimentoLiquido_Historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "("
      ' cdverbaDestino is nullable and outside the key, so each origin and calculation type maps
      ' to at most one destination per reference date.
      glbSQL &= "   [cdVerbaOrigem] ASC,"
      glbSQL &= "   [tpCalculo] Asc,"
      glbSQL &= "   [DtReferencia] Asc"
      glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL &= ") "

      ' Uses the company connection pair; swapping in glbDatabase would create the table in the
      ' other database.
      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds EMPRESATRANSPORTE_HISTORICO on the company database.
  ''' </summary>
  Private Sub CriaTabela_EMPRESATRANSPORTE_HISTORICO()

    If Not AuditaBaseDados("GP", "EMPRESATRANSPORTE_HISTORICO", "", "", 0S) Then
      glbSQL = "CREATE TABLE EMPRESATRANSPORTE_HISTORICO( "
      glbSQL &= "  CdLotacao varchar(50) NOT NULL,"
      glbSQL &= "  inUsaCartao smallint NULL,"
      glbSQL &= "  CdEmpresaTransp smallint NOT NULL,"
      glbSQL &= "  DsEmpresaTransp varchar(30) NULL,"
      glbSQL &= "  TpInscricao smallint NULL,"
      glbSQL &= "  NrInscricao float NULL,"
      glbSQL &= "  NrFone int NULL,"
      glbSQL &= "  NrFax int NULL,"
      glbSQL &= "  NrDDD smallint NULL,"
      glbSQL &= "  NrDDDFax smallint NULL,"
      glbSQL &= "  cdVerba smallint NULL,"
      glbSQL &= "  cdVerbaDesconto smallint NULL,"
      glbSQL &= "  DtReferencia date NOT NULL,"
      ' The key is (CdLotacao, CdEmpresaTransp, DtReferencia), so one transport company can have
      ' separate history per lotacao; e.g. ('A', 5, D) and ('B', 5, D) coexist.
      glbSQL &= " CONSTRAINT [Idx041_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= " ("
      glbSQL &= "   [CdLotacao] ASC,"
      glbSQL &= "   [CdEmpresaTransp] Asc,"
      glbSQL &= "   [DtReferencia] Asc"
      glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds AGENTENOCIVO_HISTORICO on the company database, with one row per agent and reference
  ''' date.
  ''' </summary>
  Private Sub CriaTabela_AGENTENOCIVO_HISTORICO()

    If Not AuditaBaseDados("GP", "AGENTENOCIVO_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE AGENTENOCIVO_HISTORICO("
      glbSQL &= "     cdAgenteNocivo smallint NOT NULL,"
      glbSQL &= "     dsAgenteNocivo varchar(50) NULL,"
      glbSQL &= "     pcSat float NULL,"
      glbSQL &= "     pcPericulosidade float NULL,"
      glbSQL &= "     pcInsalubridade float NULL,"
      glbSQL &= "     nrAnosAposentadoriaHomem smallint NULL,"
      glbSQL &= "     nrAnosAposentadoriaMulher smallint NULL,"
      glbSQL &= "     cdVerbaInsalubridade smallint NULL,"
      glbSQL &= "     cdVerbaPericulosidade smallint NULL,"
      glbSQL &= "     DtReferencia date NOT NULL,"
      ' With only two key columns, a second snapshot of agent 7 on date D is rejected, while the
      ' same agent on date D+1 is accepted.
      glbSQL &= " CONSTRAINT [Idx000_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "("
      glbSQL &= "   [cdAgenteNocivo] Asc,"
      glbSQL &= "   [DtReferencia] Asc"
      glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL &= ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()
    End If

  End Sub

  ''' <summary>
  ''' Builds INSTALACAODEPENDENTE_HISTORICO on the company database, keyed by verba and reference
  ''' date.
  ''' </summary>
  Private Sub CriaTabela_INSTALACAODEPENDENTE_HISTORICO()

    If Not AuditaBaseDados("GP", "INSTALACAODEPENDENTE_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE INSTALACAODEPENDENTE_HISTORICO("
      glbSQL &= "     CdVerba smallint NOT NULL,"
      glbSQL &= "     NrIdadeLimite smallint NULL,"
      glbSQL &= "     InLimite varchar(1) NULL,"
      glbSQL &= "     InPagaNasFerias varchar(1) NULL,"
      glbSQL &= "     inProporcionalInicio varchar(1) NULL,"
      glbSQL &= "     DtReferencia date NOT NULL ,"
      glbSQL &= "   CONSTRAINT [Idx124_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "( "
      ' The key names [cdverba] in a different case from the column CdVerba; this only resolves
      ' under a case-insensitive collation.
      glbSQL &= "  [cdverba] Asc,"
      glbSQL &= "  [DtReferencia] Asc"
      glbSQL &= ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()
    End If

  End Sub

  ''' <summary>
  ''' Builds INSTALACAOFPAS_HISTORICO on the company database.
  ''' </summary>
  Private Sub CriaTabela_INSTALACAOFPAS_HISTORICO()

    If Not AuditaBaseDados("GP", "INSTALACAOFPAS_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE INSTALACAOFPAS_HISTORICO("
      glbSQL &= "     InPagamento varchar(1) NULL,"
      glbSQL &= "     NrInscricao float NOT NULL,"
      glbSQL &= "     TpInscricao smallint NOT NULL,"
      glbSQL &= "     TpAtividade varchar(1) NOT NULL,"
      glbSQL &= "     VlPendente float NULL,"
      glbSQL &= "     CdFPAS smallint NULL,"
      glbSQL &= "     CdTerceiro smallint NULL,"
      glbSQL &= "     CdSAT float NULL,"
      glbSQL &= "     PcAcidenteTrabalho float NULL,"
      glbSQL &= "     PcContribuicaoEmpresa float NULL,"
      glbSQL &= "     InEmissaoGuiaUnica varchar(1) NULL,"
      glbSQL &= "     InEmissaoTransporte varchar(1) NULL,"
      glbSQL &= "     CdPagamentoGps smallint NULL,"
      glbSQL &= "     vlFAP float NULL,"
      glbSQL &= "     vlRATReajustado float NULL,"
      ' These four columns are NOT NULL with defaults, so an INSERT that omits them stores 0 for
      ' the type columns and a single space for the process codes instead of failing.
      glbSQL &= "     tpProcessoRAT int NOT NULL DEFAULT ((0)),"
      glbSQL &= "     CdProcessoRAT varchar(20) NOT NULL DEFAULT (' '),"
      glbSQL &= "     TpProcessoFAP int NOT NULL DEFAULT ((0)),"
      glbSQL &= "     CdProcessoFAP varchar(20) NOT NULL DEFAULT (' '),"
      glbSQL &= "     DtReferencia date not NULL ,"
      ' NrInscricao is a float key column, so lookups must supply exactly the stored value; with
      ' TpInscricao and TpAtividade it identifies one row per reference date.
      glbSQL &= "     CONSTRAINT [Idx127_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= " ("
      glbSQL &= "    [TpInscricao] ASC,"
      glbSQL &= "    [NrInscricao] ASC,"
      glbSQL &= "    [TpAtividade] Asc,"
      glbSQL &= "    [DtReferencia] Asc"
      glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds SALARIOESTRUTURA_HISTORICO on the company database, keyed by the int
  ''' cdEstruturaSalarial and reference date.
  ''' </summary>
  Private Sub CriaTabela_SALARIOESTRUTURA_HISTORICO()

    If Not AuditaBaseDados("GP", "SALARIOESTRUTURA_HISTORICO", "", "", 0S) Then

      ' The leading space before CREATE is harmless; the statement text is otherwise built the
      ' same way as the others.
      glbSQL = " CREATE TABLE SALARIOESTRUTURA_HISTORICO( "
      glbSQL &= "     cdEstruturaSalarial int NOT NULL,"
      glbSQL &= "     dsEstruturaSalarial varchar(50) NULL,"
      glbSQL &= "     dsMascara varchar(50) NULL,"
      glbSQL &= "     DtReferencia date NOT NULL, "
      glbSQL &= " CONSTRAINT [Idx199_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "("
      glbSQL &= "   [cdEstruturaSalarial] Asc,"
      glbSQL &= "   [DtReferencia] Asc"
      glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds SALARIOESTRUTURANIVEL_HISTORICO on the company database.
  ''' </summary>
  Private Sub CriaTabela_SALARIOESTRUTURANIVEL_HISTORICO()

    If Not AuditaBaseDados("GP", "SALARIOESTRUTURANIVEL_HISTORICO", "", "", 0S) Then
      glbSQL = "CREATE TABLE SALARIOESTRUTURANIVEL_HISTORICO( "
      glbSQL &= "  cdEstruturaSalarial int NOT NULL,"
      glbSQL &= "  cdNivelSalarial int NOT NULL,"
      glbSQL &= "  dsNivelSalarial varchar(30) NULL,"
      glbSQL &= "  DtReferencia date NOT NULL, "
      ' Levels are keyed under their structure, so level 1 of structure 10 and level 1 of
      ' structure 20 on date D are distinct rows.
      glbSQL &= " CONSTRAINT [Idx200_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= " ("
      glbSQL &= "    [cdEstruturaSalarial] ASC,"
      glbSQL &= "    [cdNivelSalarial] Asc,"
      glbSQL &= "    [DtReferencia] Asc"
      glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()
    End If

  End Sub

  ''' <summary>
  ''' Builds VERBAAFASTAMENTO_HISTORICO on the company database, with one row per absence type,
  ''' verba and reference date.
  ''' </summary>
  Private Sub CriaTabela_VERBAAFASTAMENTO_HISTORICO()

    If Not AuditaBaseDados("GP", "VERBAAFASTAMENTO_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE VERBAAFASTAMENTO_HISTORICO("
      glbSQL &= "  CdAfastamento smallint NOT NULL,"
      glbSQL &= "  CdVerba smallint NOT NULL,"
      glbSQL &= "  InInicioAfastamento varchar(1) NULL,"
      glbSQL &= "  InDuranteAfastamento varchar(1) NULL,"
      glbSQL &= "  InRetornoAfastamento varchar(1) NULL,"
      glbSQL &= "  InInicioFimAfastamento varchar(1) NULL,"
      glbSQL &= "  DtReferencia date NOT NULL, "
      ' The four In* flag columns stay nullable and outside the key, so changing a flag means a
      ' new row with a new DtReferencia.
      glbSQL &= " CONSTRAINT [Idx232_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "("
      glbSQL &= "   [CdAfastamento] ASC,"
      glbSQL &= "  [cdverba] Asc,"
      glbSQL &= "  [DtReferencia] Asc"
      glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= ")"

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds DEPENDENTE_HISTORICO on the company database.
  ''' </summary>
  Private Sub CriaTabela_DEPENDENTE_HISTORICO()

    If Not AuditaBaseDados("GP", "DEPENDENTE_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE DEPENDENTE_HISTORICO( "
      glbSQL &= "  cdMotivoFimRelacao smallint NULL,"
      glbSQL &= "  cdMotivoInicioRelacao smallint NULL,"
      glbSQL &= "  CdPessoa float NOT NULL,"
      glbSQL &= "  cdPessoaDependente float NULL,"
      glbSQL &= "  DtFimRelacao datetime NULL,"
      glbSQL &= "  DtInicioRelacao datetime NULL,"
      glbSQL &= "  InEstuda smallint NULL,"
      glbSQL &= "  InTrabalha smallint NULL,"
      glbSQL &= "  CdDependente smallint NOT NULL,"
      glbSQL &= "  CdGrauDependencia smallint NULL,"
      glbSQL &= "  DtReferencia date NOT NULL, "
      ' Keyed by person, dependent number and date. cdPessoaDependente is nullable and not part of
      ' the key, so the dependent is identified by (CdPessoa, CdDependente), e.g. (100, 1) and
      ' (100, 2).
      glbSQL &= "  CONSTRAINT [Idx026_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= " ("
      glbSQL &= "   [CdPessoa] ASC,"
      glbSQL &= "   [CdDependente] Asc,"
      glbSQL &= "   [DtReferencia] Asc "
      glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= " ) "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds PERSONALIZACAOVERBA_HISTORICO on the company database, keyed by CdPersonalizacao and
  ''' the lower-case dtreferencia column.
  ''' </summary>
  Private Sub CriaTabela_PERSONALIZACAOVERBA_HISTORICO()

    If Not AuditaBaseDados("GP", "PERSONALIZACAOVERBA_HISTORICO", "", "", 0S) Then

      glbSQL = "CREATE TABLE PERSONALIZACAOVERBA_HISTORICO( "
      glbSQL &= "  CdPersonalizacao smallint NOT NULL,"
      glbSQL &= "  DsPersonalizacao varchar(30) NULL,"
      glbSQL &= "  TpCategoria varchar(1) NULL,"
      glbSQL &= "  TpReferencia varchar(1) NULL,"
      glbSQL &= "  CdVerba smallint NULL,"
      glbSQL &= "  tpPersonalizacao smallint NULL,"
      glbSQL &= "  dtreferencia date not NULL, "
      glbSQL &= " CONSTRAINT [Idx171_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL &= "("
      glbSQL &= " [CdPersonalizacao] Asc,"
      glbSQL &= " [dtreferencia] Asc"
      glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL &= ") "

      If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds COTACAO_HISTORICO in glbDatabase, mixing a datetime quote date with a date-only
  ''' reference date.
  ''' </summary>
  Private Sub CriaTabela_COTACAO_HISTORICO()

    If Not AuditaBaseDados("GPG", "COTACAO_HISTORICO", "", "", 0S) Then

      glbSQL = " CREATE TABLE COTACAO_HISTORICO( "
      glbSQL &= "  CdEmpresa smallint NOT NULL,"
      glbSQL &= "  CdIndicador smallint NOT NULL,"
      glbSQL &= "  cdMotivo smallint NULL,"
      glbSQL &= "  DtCotacao datetime NOT NULL,"
      glbSQL &= "  VlCotacao float NULL,"
      glbSQL &= "  DtReferencia DATE NOT NULL,"
      ' Both dates are in the key: one quote (indicator 2, DtCotacao Q, company 1) can be
      ' snapshotted on several reference dates, but only once per day.
      glbSQL &= "  CONSTRAINT Idx002_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL &= "  ("
      glbSQL &= "    CdIndicador ASC,"
      glbSQL &= "    DtCotacao Asc,"
      glbSQL &= "    CdEmpresa Asc,"
      glbSQL &= "    DtReferencia Asc"
      glbSQL &= "  ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL &= "  )"
      ' Goes through the glbDatabase pair, matching the "GPG" group passed to AuditaBaseDados.
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

  ''' <summary>
  ''' Builds INDICADORECONOMICO_HISTORICO in glbDatabase, keyed by indicator, company and reference
  ''' date.
  ''' </summary>
  Private Sub CriaTabela_INDICADORECONOMICO_HISTORICO()

    If Not AuditaBaseDados("GPG", "INDICADORECONOMICO_HISTORICO", "", "", 0S) Then

      glbSQL = " CREATE TABLE INDICADORECONOMICO_HISTORICO( "
      glbSQL &= "   CdEmpresa smallint NOT NULL,"
      glbSQL &= "   CdIndicador smallint NOT NULL,"
      glbSQL &= "   DsIndicador varchar(15) NULL,"
      glbSQL &= "   TpIndicador varchar(1) NULL,"
      glbSQL &= "   DtReferencia DATE NOT NULL,"
      glbSQL &= "  CONSTRAINT Idx010_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL &= "  ("
      glbSQL &= "   CdIndicador Asc,"
      glbSQL &= "   CdEmpresa Asc,"
      glbSQL &= "   DtReferencia Asc"
      glbSQL &= "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL &= "  )"
      ' Same error path as the other routines: subTrataErro runs when supCreateRecordset returns
      ' False, and execution then leaves the sub.
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro()

    End If

  End Sub

End Module
