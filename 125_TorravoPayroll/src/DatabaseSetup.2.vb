' Creates dated history tables for payroll data in SQL Server. Each procedure runs its CREATE
' TABLE only when AuditaBaseDados returns False for that table name. It builds the statement in
' the shared glbSQL string and runs it through supCreateRecordset. Tables checked under "GP" go to
' the glbDataBaseEmpresa/glbDatabaseEmpresaODBC pair, and those under "GPG" go to the
' glbDatabase/glbDataBaseODBC pair. If a create fails, subTrataErro is called and the procedure
' returns. Every primary key ends with a reference-date column, so a table holds at most one row
' per source key per reference date.
Partial Module DatabaseSetup

  Private Sub CriaTabela_DEPENDENTE_HISTORICO()

    ' The whole CREATE runs only when AuditaBaseDados returns False, so a True result leaves
    ' glbSQL untouched and nothing is executed.
    If AuditaBaseDados("GP", "DEPENDENTE_HISTORICO", "", "", 0) = False Then

      ' The first assignment starts glbSQL from scratch, discarding whatever an earlier procedure
      ' left in the shared variable; later lines only append to it.
      glbSQL = "CREATE TABLE DEPENDENTE_HISTORICO( "
      glbSQL = glbSQL & "  cdMotivoFimRelacao smallint NULL,"
      glbSQL = glbSQL & "  cdMotivoInicioRelacao smallint NULL,"
      glbSQL = glbSQL & "  CdPessoa float NOT NULL,"
      glbSQL = glbSQL & "  cdPessoaDependente float NULL,"
      glbSQL = glbSQL & "  DtFimRelacao datetime NULL,"
      glbSQL = glbSQL & "  DtInicioRelacao datetime NULL,"
      glbSQL = glbSQL & "  InEstuda smallint NULL,"
      glbSQL = glbSQL & "  InTrabalha smallint NULL,"
      glbSQL = glbSQL & "  CdDependente smallint NOT NULL,"
      glbSQL = glbSQL & "  CdGrauDependencia smallint NULL,"
      ' DtReferencia is of type date, so a datetime stored here keeps only its day, and two
      ' snapshots taken on the same day share the same key.
      glbSQL = glbSQL & "  DtReferencia date NOT NULL, "
      ' The key is (CdPessoa, CdDependente, DtReferencia). Take person 10, dependent 1 saved on
      ' two different days: that gives two rows. Saving the same person and dependent twice on one
      ' day is rejected, because IGNORE_DUP_KEY = OFF.
      glbSQL = glbSQL & "  CONSTRAINT [Idx026_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & " ("
      glbSQL = glbSQL & "   [CdPessoa] ASC,"
      glbSQL = glbSQL & "   [CdDependente] Asc,"
      glbSQL = glbSQL & "   [DtReferencia] Asc "

      ' FILLFACTOR = 80 leaves about a fifth of each leaf page free when the clustered index is
      ' built, which gives room for later inserts between existing keys.
      glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & " ) "

      ' TipoRecordset.Operacao is used for this statement, which returns no rows; a False result
      ' sends control to subTrataErro and returns without building anything further.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If
  End Sub

  Private Sub CriaTabela_PERSONALIZACAOVERBA_HISTORICO()

    ' This table goes to the company database pair like the other "GP" tables, so the check name
    ' and the connection arguments must change together if either is moved.
    If AuditaBaseDados("GP", "PERSONALIZACAOVERBA_HISTORICO", "", "", 0) = False Then

      glbSQL = "CREATE TABLE PERSONALIZACAOVERBA_HISTORICO( "
      glbSQL = glbSQL & "  CdPersonalizacao smallint NOT NULL,"
      glbSQL = glbSQL & "  DsPersonalizacao varchar(30) NULL,"
      glbSQL = glbSQL & "  TpCategoria varchar(1) NULL,"
      glbSQL = glbSQL & "  TpReferencia varchar(1) NULL,"
      glbSQL = glbSQL & "  CdVerba smallint NULL,"
      glbSQL = glbSQL & "  tpPersonalizacao smallint NULL,"
      glbSQL = glbSQL & "  dtreferencia date not NULL, "
      ' The key is CdPersonalizacao plus dtreferencia, so each personalization can have one
      ' snapshot per reference date.
      glbSQL = glbSQL & " CONSTRAINT [Idx171_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & " [CdPersonalizacao] Asc,"
      glbSQL = glbSQL & " [dtreferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  'criado histórico COTACAO_HISTORICO e INDICADORECONOMICO_HISTORICO
  Private Sub CriaTabela_COTACAO_HISTORICO()
    ' The "GPG" check goes with the glbDatabase/glbDataBaseODBC pair used further down, not with
    ' the company database used by the "GP" tables.
    If AuditaBaseDados("GPG", "COTACAO_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE COTACAO_HISTORICO( "
      glbSQL = glbSQL & "  CdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "  CdIndicador smallint NOT NULL,"
      glbSQL = glbSQL & "  cdMotivo smallint NULL,"
      glbSQL = glbSQL & "  DtCotacao datetime NOT NULL,"
      glbSQL = glbSQL & "  VlCotacao float NULL,"
      glbSQL = glbSQL & "  DtReferencia DATE NOT NULL,"
      ' The clustered order puts CdIndicador first, so all quotes for one indicator are stored
      ' together, sorted by DtCotacao, then company, then reference date.
      glbSQL = glbSQL & "  CONSTRAINT Idx002_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "  ("
      glbSQL = glbSQL & "    CdIndicador ASC,"
      glbSQL = glbSQL & "    DtCotacao Asc,"
      glbSQL = glbSQL & "    CdEmpresa Asc,"
      glbSQL = glbSQL & "    DtReferencia Asc"
      glbSQL = glbSQL & "  ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & "  )"
      ' This uses the same connection pair as INDICADORECONOMICO_HISTORICO, which keeps quotes and
      ' their indicators in one database.
      If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If
    End If
  End Sub

  'criado histórico COTACAO_HISTORICO e INDICADORECONOMICO_HISTORICO
  Private Sub CriaTabela_INDICADORECONOMICO_HISTORICO()
    If AuditaBaseDados("GPG", "INDICADORECONOMICO_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE INDICADORECONOMICO_HISTORICO( "
      glbSQL = glbSQL & "   CdEmpresa smallint NOT NULL,"
      glbSQL = glbSQL & "   CdIndicador smallint NOT NULL,"
      glbSQL = glbSQL & "   DsIndicador varchar(15) NULL,"
      glbSQL = glbSQL & "   TpIndicador varchar(1) NULL,"
      glbSQL = glbSQL & "   DtReferencia DATE NOT NULL,"
      ' The key order (CdIndicador, CdEmpresa, DtReferencia) matches the leading columns of the
      ' COTACAO_HISTORICO key except for the quote date.
      glbSQL = glbSQL & "  CONSTRAINT Idx010_PrimaryKey_HISTORICO PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "  ("
      glbSQL = glbSQL & "   CdIndicador Asc,"
      glbSQL = glbSQL & "   CdEmpresa Asc,"
      glbSQL = glbSQL & "   DtReferencia Asc"
      glbSQL = glbSQL & "  )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80)"
      glbSQL = glbSQL & "  )"

      If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If
    End If
  End Sub

  Private Sub CriaTabela_SALARIOFAIXA_HISTORICO()

    If AuditaBaseDados("GP", "SALARIOFAIXA_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE SALARIOFAIXA_HISTORICO( "
      glbSQL = glbSQL & "  cdEstruturaSalarial int NOT NULL,"
      ' cdFaixaSalarial is a varchar(50) NOT NULL because it is part of the primary key.
      glbSQL = glbSQL & "  cdFaixaSalarial varchar(50) NOT NULL,"
      glbSQL = glbSQL & "  cdGrupoFaixaSalarial int NOT NULL,"
      glbSQL = glbSQL & "  nrSequenciaFaixa int NOT NULL,"
      glbSQL = glbSQL & "  dsFaixaSalarial varchar(50) NULL,"
      glbSQL = glbSQL & "  sgFaixaSalarial varchar(8) NULL,"
      glbSQL = glbSQL & "  nrNivelSalarial int NULL,"
      glbSQL = glbSQL & "  vlFaixaSalarial float NULL,"
      glbSQL = glbSQL & "  dtInicioValidade datetime NULL,"
      glbSQL = glbSQL & "  vlSimulado float NULL,"
      glbSQL = glbSQL & "  dtInicioSimulado datetime NULL,"
      glbSQL = glbSQL & "  nrHorasReferencia float NULL,"
      glbSQL = glbSQL & "  nrMesesProgressao int NULL,"
      glbSQL = glbSQL & "  cdIndicadorEconomico int NULL,"
      glbSQL = glbSQL & "  cdMotivoReajuste int NULL,"
      glbSQL = glbSQL & "  cdSalario smallint NULL,"
      glbSQL = glbSQL & "  dtreferencia date not NULL,"
      ' The key has five columns: structure, group, band, sequence and reference date. A band
      ' value therefore changes only by adding a row with a new dtreferencia, not by a second row
      ' on the same date.
      glbSQL = glbSQL & "  CONSTRAINT [Idx201_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & " [cdEstruturaSalarial] ASC,"
      glbSQL = glbSQL & " [cdGrupoFaixaSalarial] ASC,"
      glbSQL = glbSQL & " [cdFaixaSalarial] ASC,"
      glbSQL = glbSQL & " [nrSequenciaFaixa] Asc,"
      glbSQL = glbSQL & " [dtreferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  Private Sub CriaTabela_CARGOSALARIOFAIXA_HISTORICO()

    If AuditaBaseDados("GP", "CARGOSALARIOFAIXA_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE CARGOSALARIOFAIXA_HISTORICO( "
      glbSQL = glbSQL & " dsNivelCargo varchar(50) NULL,"
      glbSQL = glbSQL & "     nrNivelCargo smallint NOT NULL,"
      glbSQL = glbSQL & "     nrSequenciaFaixa smallint NOT NULL,"
      glbSQL = glbSQL & "     cdCargo int NOT NULL,"
      glbSQL = glbSQL & "     cdEstruturaSalarial int NOT NULL,"
      glbSQL = glbSQL & "     cdGrupoFaixaSalarial int NOT NULL,"
      glbSQL = glbSQL & "     dtreferencia date not NULL, "
      ' The key starts with cdCargo, so the rows for one position are stored together across
      ' structures, groups, sequences, levels and reference dates.
      glbSQL = glbSQL & " CONSTRAINT [Idx017_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & " [cdCargo] ASC,"
      glbSQL = glbSQL & " [cdEstruturaSalarial] ASC,"
      glbSQL = glbSQL & " [cdGrupoFaixaSalarial] ASC,"
      glbSQL = glbSQL & " [nrSequenciaFaixa] ASC,"
      glbSQL = glbSQL & " [nrNivelCargo] Asc,"
      glbSQL = glbSQL & " [dtreferencia] Asc"
      glbSQL = glbSQL & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  'CRIAR TABELA DE HISTÓRICO (CONVENIO).
  Private Sub CriaTabela_CONVENIO_HISTORICO()

    ' CdConvenio plus Dtreferencia forms the key, so each agreement keeps one snapshot per
    ' reference date.
    If AuditaBaseDados("GP", "CONVENIO_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE CONVENIO_HISTORICO( "
      glbSQL = glbSQL & "  CdConvenio smallint NOT NULL,"
      glbSQL = glbSQL & "  DsConvenio varchar(50) NULL,"
      glbSQL = glbSQL & "  PcContribuinte float NULL,"
      glbSQL = glbSQL & "  CdVerba float NULL, "
      glbSQL = glbSQL & "  Dtreferencia DATE NOT NULL,"
      glbSQL = glbSQL & "  CONSTRAINT [ChPriConvenio_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "[CdConvenio] Asc,"
      glbSQL = glbSQL & "[Dtreferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  'CRIAR TABELA DE HISTÓRICO (DEPENDENTEVERBA).
  Private Sub CriaTabela_DEPENDENTEVERBA_HISTORICO()

    ' The key holds registration, contract sequence, dependent, pay item and reference date.
    ' CdPessoa is nullable and outside the key, so it plays no part in uniqueness.
    If AuditaBaseDados("GP", "DEPENDENTEVERBA_HISTORICO", "", "", 0) = False Then

      glbSQL = " CREATE TABLE DEPENDENTEVERBA_HISTORICO( "
      glbSQL = glbSQL & "  CdMatricula int NOT NULL,"
      glbSQL = glbSQL & "  SqContrato smallint NOT NULL,"
      glbSQL = glbSQL & "  CdPessoa float NULL,"
      glbSQL = glbSQL & "  CdDependente smallint NOT NULL,"
      glbSQL = glbSQL & "  CdVerba smallint NOT NULL,"
      glbSQL = glbSQL & "  NrIdadeLimite smallint NULL,"
      glbSQL = glbSQL & "  CdFaixaIdade smallint NULL,"
      glbSQL = glbSQL & "  CdFaixaCalculo smallint NULL,"
      glbSQL = glbSQL & "  inProporcionalInicio varchar(1) NULL,"
      glbSQL = glbSQL & "  dtSuspensao datetime NULL,"
      glbSQL = glbSQL & "  dtreferencia date not NULL,"
      glbSQL = glbSQL & " CONSTRAINT [Idx027_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
      glbSQL = glbSQL & "("
      glbSQL = glbSQL & "  [CdMatricula] ASC,"
      glbSQL = glbSQL & "  [SqContrato] ASC,"
      glbSQL = glbSQL & "  [CdDependente] ASC,"
      glbSQL = glbSQL & "  [cdverba] Asc,"
      glbSQL = glbSQL & "  [dtreferencia] Asc"
      glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
      glbSQL = glbSQL & ") "

      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

  ''' <summary>
  ''' Creates the same calculation-parameter log layout in both connection pairs, first the company
  ''' table and then the "_GPG" table.
  ''' </summary>
  Private Sub subCriaTabela_eSocial_LOG_PARAMETROS_CALCULO()

    If AuditaBaseDados("GP", "eSocial_LOG_PARAMETROS_CALCULO", "", "", 0) = False Then

      glbSQL = "CREATE TABLE eSocial_LOG_PARAMETROS_CALCULO( "
      ' IDENTITY (1,1) numbers rows from 1 upward in steps of 1, so inserts must not supply PKID.
      glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
      glbSQL = glbSQL & " DT_COMPETENCIA DATETIME NOT NULL, "
      ' The text columns are NOT NULL with a single-space default, so an insert that leaves them
      ' out stores a space instead of failing.
      glbSQL = glbSQL & " NM_FUNCIONALIDADE VARCHAR(50) NOT NULL DEFAULT ' ', "
      glbSQL = glbSQL & " CD_USUARIO SMALLINT, "
      glbSQL = glbSQL & " NM_USUARIO VARCHAR(30) NOT NULL DEFAULT ' ', "
      glbSQL = glbSQL & " DT_GRAVACAO DATETIME, "
      glbSQL = glbSQL & " DS_CONTEUDO VARCHAR(255) NOT NULL DEFAULT ' ', "
      ' The key is (PKID, DT_COMPETENCIA). Since PKID already differs on every identity-generated
      ' row, adding the competence date does not limit how many rows one date can hold.
      glbSQL = glbSQL & " CONSTRAINT PK_eSocial_LOG_PARAMETROS_CALCULO PRIMARY KEY ("
      glbSQL = glbSQL & " PKID, "
      glbSQL = glbSQL & " DT_COMPETENCIA)) "

      ' A failure here returns before the second block, so the "_GPG" table is not attempted in
      ' that call.
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

    ' This second check runs even when the first table already existed, so either table can be
    ' created on its own.
    If AuditaBaseDados("GPG", "eSocial_LOG_PARAMETROS_CALCULO_GPG", "", "", 0) = False Then

      glbSQL = "CREATE TABLE eSocial_LOG_PARAMETROS_CALCULO_GPG( "
      glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
      glbSQL = glbSQL & " DT_COMPETENCIA DATETIME NOT NULL, "
      glbSQL = glbSQL & " NM_FUNCIONALIDADE VARCHAR(50) NOT NULL DEFAULT ' ', "
      glbSQL = glbSQL & " CD_USUARIO SMALLINT, "
      glbSQL = glbSQL & " NM_USUARIO VARCHAR(30) NOT NULL DEFAULT ' ', "
      glbSQL = glbSQL & " DT_GRAVACAO DATETIME, "
      glbSQL = glbSQL & " DS_CONTEUDO VARCHAR(255) NOT NULL DEFAULT ' ', "
      glbSQL = glbSQL & " CONSTRAINT PK_eSocial_LOG_PARAMETROS_CALCULO PRIMARY KEY ("
      glbSQL = glbSQL & " PKID, "
      glbSQL = glbSQL & " DT_COMPETENCIA)) "

      ' This uses the glbDatabase/glbDataBaseODBC pair, matching the "GPG" check above, unlike the
      ' first block of this procedure.
      If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Operacao, glbPlataforma) = False Then
        subTrataErro()
        Exit Sub
      End If

    End If

  End Sub

End Module
