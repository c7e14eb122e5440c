' Creates dated history copies of the salary-band, job-band, agreement and dependent tables,
' creates two calculation-parameter log tables, and seeds eSocial grouping parameters. Each table
' routine calls AuditaBaseDados first and builds and runs its CREATE TABLE only when that call
' returns False. Every routine writes its statement into the shared glbSql and runs it through
' supCreateRecordset, calling subTrataErro when that returns False. Each history table adds
' dtreferencia to its primary key, so one row per reference date can be kept for each original
' key.
Imports SULibrary

Partial Module GpSchemaUpgrades

    Private Sub CriaTabela_SALARIOFAIXA_HISTORICO()

        ' The empty strings and zero after the module and table names are the same in every table
        ' check here; the CREATE below runs only when this returns False.
        If Not AuditaBaseDados("GP", "SALARIOFAIXA_HISTORICO", "", "", 0) Then

            '    '...montando a estrutura da tabela.
            glbSql = " CREATE TABLE SALARIOFAIXA_HISTORICO( "
            glbSql = glbSql & "  cdEstruturaSalarial int NOT NULL,"
            glbSql = glbSql & "  cdFaixaSalarial varchar(50) NOT NULL,"
            glbSql = glbSql & "  cdGrupoFaixaSalarial int NOT NULL,"
            glbSql = glbSql & "  nrSequenciaFaixa int NOT NULL,"
            glbSql = glbSql & "  dsFaixaSalarial varchar(50) NULL,"
            glbSql = glbSql & "  sgFaixaSalarial varchar(8) NULL,"
            glbSql = glbSql & "  nrNivelSalarial int NULL,"
            glbSql = glbSql & "  vlFaixaSalarial float NULL,"
            glbSql = glbSql & "  dtInicioValidade datetime NULL,"
            glbSql = glbSql & "  vlSimulado float NULL,"
            glbSql = glbSql & "  dtInicioSimulado datetime NULL,"
            glbSql = glbSql & "  nrHorasReferencia float NULL,"
            glbSql = glbSql & "  nrMesesProgressao int NULL,"
            glbSql = glbSql & "  cdIndicadorEconomico int NULL,"
            glbSql = glbSql & "  cdMotivoReajuste int NULL,"
            glbSql = glbSql & "  cdSalario smallint NULL,"
            glbSql = glbSql & "  dtreferencia date not NULL,"
            ' The clustered key is the band's identifying columns plus dtreferencia. For example,
            ' structure 1, group 2, band 'A', sequence 3 can appear once per reference date. A
            ' second row with the same date is rejected because IGNORE_DUP_KEY is OFF.
            glbSql = glbSql & "  CONSTRAINT [Idx201_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
            glbSql = glbSql & "("
            glbSql = glbSql & " [cdEstruturaSalarial] ASC,"
            glbSql = glbSql & " [cdGrupoFaixaSalarial] ASC,"
            glbSql = glbSql & " [cdFaixaSalarial] ASC,"
            glbSql = glbSql & " [nrSequenciaFaixa] Asc,"
            glbSql = glbSql & " [dtreferencia] Asc"
            ' FILLFACTOR = 80 leaves about a fifth of each index leaf page free when the index is
            ' built, which gives later dated inserts room before pages split.
            glbSql = glbSql & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
            glbSql = glbSql & ") "

            ' The DDL runs against the company database (glbDataBaseEmpresa) with option 128 and a
            ' snapshot recordset; a False result goes to subTrataErro, and the routine then ends.
            If Not supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Private Sub CriaTabela_CARGOSALARIOFAIXA_HISTORICO()

        ' Uses the same check-then-create pattern, here for job-level band assignments.
        If Not AuditaBaseDados("GP", "CARGOSALARIOFAIXA_HISTORICO", "", "", 0) Then

            glbSql = " CREATE TABLE CARGOSALARIOFAIXA_HISTORICO( "
            glbSql = glbSql & " dsNivelCargo varchar(50) NULL,"
            glbSql = glbSql & "     nrNivelCargo smallint NOT NULL,"
            glbSql = glbSql & "     nrSequenciaFaixa smallint NOT NULL,"
            glbSql = glbSql & "     cdCargo int NOT NULL,"
            glbSql = glbSql & "     cdEstruturaSalarial int NOT NULL,"
            glbSql = glbSql & "     cdGrupoFaixaSalarial int NOT NULL,"
            glbSql = glbSql & "     dtreferencia date not NULL, "
            ' The key starts with cdCargo, so rows cluster by job first. nrSequenciaFaixa is
            ' smallint here but int in SALARIOFAIXA_HISTORICO, so values copied across must fit
            ' -32768 to 32767.
            glbSql = glbSql & " CONSTRAINT [Idx017_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
            glbSql = glbSql & "("
            glbSql = glbSql & " [cdCargo] ASC,"
            glbSql = glbSql & " [cdEstruturaSalarial] ASC,"
            glbSql = glbSql & " [cdGrupoFaixaSalarial] ASC,"
            glbSql = glbSql & " [nrSequenciaFaixa] ASC,"
            glbSql = glbSql & " [nrNivelCargo] Asc,"
            glbSql = glbSql & " [dtreferencia] Asc"
            glbSql = glbSql & ") WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
            glbSql = glbSql & ") "

            If Not supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Private Sub CriaTabela_CONVENIO_HISTORICO()

        If Not AuditaBaseDados("GP", "CONVENIO_HISTORICO", "", "", 0) Then

            glbSql = " CREATE TABLE CONVENIO_HISTORICO( "
            glbSql = glbSql & "  CdConvenio smallint NOT NULL,"
            glbSql = glbSql & "  DsConvenio varchar(50) NULL,"
            glbSql = glbSql & "  PcContribuinte float NULL,"
            glbSql = glbSql & "  CdVerba float NULL, "
            glbSql = glbSql & "  Dtreferencia DATE NOT NULL,"
            ' Only CdConvenio and the reference date form the key, so each agreement holds at most
            ' one snapshot per date.
            glbSql = glbSql & "  CONSTRAINT [ChPriConvenio_historico] PRIMARY KEY CLUSTERED"
            glbSql = glbSql & "("
            glbSql = glbSql & "[CdConvenio] Asc,"
            glbSql = glbSql & "[Dtreferencia] Asc"
            glbSql = glbSql & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
            glbSql = glbSql & ") "

            If Not supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Private Sub CriaTabela_DEPENDENTEVERBA_HISTORICO()

        If Not AuditaBaseDados("GP", "DEPENDENTEVERBA_HISTORICO", "", "", 0) Then

            glbSql = " CREATE TABLE DEPENDENTEVERBA_HISTORICO( "
            glbSql = glbSql & "  CdMatricula int NOT NULL,"
            glbSql = glbSql & "  SqContrato smallint NOT NULL,"
            glbSql = glbSql & "  CdPessoa float NULL,"
            glbSql = glbSql & "  CdDependente smallint NOT NULL,"
            glbSql = glbSql & "  CdVerba smallint NOT NULL,"
            glbSql = glbSql & "  NrIdadeLimite smallint NULL,"
            glbSql = glbSql & "  CdFaixaIdade smallint NULL,"
            glbSql = glbSql & "  CdFaixaCalculo smallint NULL,"
            glbSql = glbSql & "  inProporcionalInicio varchar(1) NULL,"
            glbSql = glbSql & "  dtSuspensao datetime NULL,"
            glbSql = glbSql & "  dtreferencia date not NULL,"
            ' A row is identified by contract (CdMatricula, SqContrato), dependent, verba and
            ' date. CdPessoa is nullable and outside the key, so it never distinguishes two rows.
            glbSql = glbSql & " CONSTRAINT [Idx027_PrimaryKey_historico] PRIMARY KEY CLUSTERED"
            glbSql = glbSql & "("
            glbSql = glbSql & "  [CdMatricula] ASC,"
            glbSql = glbSql & "  [SqContrato] ASC,"
            glbSql = glbSql & "  [CdDependente] ASC,"
            glbSql = glbSql & "  [cdverba] Asc,"
            glbSql = glbSql & "  [dtreferencia] Asc"
            glbSql = glbSql & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 80) "
            glbSql = glbSql & ") "

            If Not supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Private Sub subAtribuiUnicaEmpresaAgrupadora_eSocial()

        Dim plRecordSet As VBLibrary.DAORecordset

        ' TotalCNPJ counts how many rows in the view share this row's tpInscricao and nrInscricao,
        ' which is how many companies use the same registration.
        glbSql = "SELECT Wv1.cdEmpresa,Wv1.tpInscricao, Wv1.nrInscricao, (SELECT Count(*) FROM GPview_eSocial_Empresa As WV"
        glbSql = glbSql & " Where WV.tpInscricao = Wv1.tpInscricao"
        glbSql = glbSql & " And WV.nrInscricao  = Wv1.nrInscricao) As TotalCNPJ"
        glbSql = glbSql & " FROM GPview_eSocial_Empresa  As Wv1"

        'Levanta os Parametros que não forma Ajustados
        glbSql = glbSql & " where not exists(Select cdEmpresaAgrupadora from eSocial_Parametros"
        glbSql = glbSql & " where eSocial_Parametros.cdEmpresaAgrupadora = Wv1.cdEmpresa"
        glbSql = glbSql & " and eSocial_Parametros.tpInscricao = Wv1.tpInscricao"
        glbSql = glbSql & " and eSocial_Parametros.nrInscricao = Wv1.nrInscricao)"

        ' Reads from glbDatabase, not the company database used by the table routines, as a
        ' forward-only recordset that is walked once.
        If Not supCreateRecordset(glbSql, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Forward, glbPlataforma, plRecordSet) Then
            Call subTrataErro()
            Exit Sub
        End If

        While Not plRecordSet.EOF
            'Se apenas UMA matriz na Empresa cadastra a AGRUPADORA, caso exista mais
            'de UMA será cadastrada MANUALMENTE. (Trabalho nas queries)
            If plRecordSet("TotalCNPJ").Value = 1 Then

                glbSql = "INSERT INTO eSocial_Parametros (cdEmpresaAgrupadora, tpInscricao, nrInscricao) "
                ' The three values are concatenated without quotes, so each is written into the
                ' statement as a numeric literal.
                glbSql &= " VALUES (" & plRecordSet("CdEmpresa").Value & ", " & plRecordSet("tpInscricao").Value & ", " & plRecordSet("nrInscricao").Value & ")"

                ' A failed insert is reported through subTrataErro and ends the routine at once,
                ' so the remaining rows are not processed.
                If Not supCreateRecordset(glbSql, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If
            End If

            'Próximo Registro da Instrução SQL
            Call plRecordSet.MoveNext()

        End While

        ' Reached only after the loop hits EOF with no failed insert.
        plRecordSet.Close()

    End Sub

    Private Sub subCriaTabela_eSocial_LOG_PARAMETROS_CALCULO()

        '12/05/2018 -> Criação de tabelas de Logs de Informações das Ações

        'Criação da Tabela de Log
        If Not AuditaBaseDados("GP", "eSocial_LOG_PARAMETROS_CALCULO", "", "", 0) Then

            glbSql = "CREATE TABLE eSocial_LOG_PARAMETROS_CALCULO( "
            ' PKID is an identity, so each log row gets its own number; the key pairs it with
            ' DT_COMPETENCIA.
            glbSql = glbSql & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSql = glbSql & " DT_COMPETENCIA DATETIME NOT NULL, "
            ' The NOT NULL text columns default to a single space, so inserts that leave them out
            ' still succeed.
            glbSql = glbSql & " NM_FUNCIONALIDADE VARCHAR(50) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " CD_USUARIO SMALLINT, "
            glbSql = glbSql & " NM_USUARIO VARCHAR(30) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " DT_GRAVACAO DATETIME, "
            glbSql = glbSql & " DS_CONTEUDO VARCHAR(2000) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " CONSTRAINT PK_eSocial_LOG_PARAMETROS_CALCULO PRIMARY KEY ("
            glbSql = glbSql & " PKID, "
            glbSql = glbSql & " DT_COMPETENCIA)) "

            If Not supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
                ' Leaving here on failure also skips the _GPG table below.
                Exit Sub
            End If
        End If

        'Criação da Tabela de Log
        If Not AuditaBaseDados("GPG", "eSocial_LOG_PARAMETROS_CALCULO_GPG", "", "", 0) Then

            glbSql = "CREATE TABLE eSocial_LOG_PARAMETROS_CALCULO_GPG( "
            glbSql = glbSql & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSql = glbSql & " DT_COMPETENCIA DATETIME NOT NULL, "
            glbSql = glbSql & " NM_FUNCIONALIDADE VARCHAR(50) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " CD_USUARIO SMALLINT, "
            glbSql = glbSql & " NM_USUARIO VARCHAR(30) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " DT_GRAVACAO DATETIME, "
            glbSql = glbSql & " DS_CONTEUDO VARCHAR(2000) NOT NULL DEFAULT ' ', "
            glbSql = glbSql & " CONSTRAINT PK_eSocial_LOG_PARAMETROS_CALCULO PRIMARY KEY ("
            glbSql = glbSql & " PKID, "
            glbSql = glbSql & " DT_COMPETENCIA)) "

            If Not supCreateRecordset(glbSql, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

End Module
