' Creates and seeds the lookup and mapping tables used for DORVOLIX reporting, plus a few
' auxiliary tables, in the company database reached through glbDatabaseEmpresaODBC. Each creator
' first asks AuditaBaseDados or AuditaBaseDados_AuditaDB whether the table or column exists, and
' only then sends DDL through funExecutaSQLEx. Seed rows go in right after a table is created,
' using per-table Inserir helpers that build INSERT text with quotes doubled. Admission, absence
' and termination code tables are created by CriarTabelasTipoMovimento before the mapping step,
' because that step adds foreign keys pointing at them. Some methods build their SQL in the shared
' glbSQL field, which subTrataErro later writes to the error log.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB
#Region " Métodos "
    ''' <summary>
    ''' Creates the table that pairs a GP bond-type code with a DORVOLIX bond-type code. It is
    ''' created only when AuditaBaseDados returns 0 for the table name. The UNIQUE constraint covers
    ''' the pair, not each column, so one GP code may map to several DORVOLIX codes. For example,
    ''' (2,5) and (2,6) are both accepted, while a second (2,5) is rejected by the database.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_Tipo_Vinculo_DePara()
        If AuditaBaseDados("GP", "DORVOLIX_Tipo_Vinculo_DePara", "", " ", 0) = 0 Then
            funExecutaSQLEx(" CREATE TABLE DORVOLIX_Tipo_Vinculo_DePara(
                     Id INT IDENTITY(1,1) NOT NULL,
                     CdTipoVinculoGP INTEGER NOT NULL,
                     CdTipoVinculoDORVOLIX INTEGER NOT NULL,
                     Constraint PK_DORVOLIX_Tipo_Vinculo_DePara PRIMARY KEY (Id),
                     CONSTRAINT UX_DORVOLIX_Tipo_Vinculo_DePara UNIQUE (CdTipoVinculoGP, CdTipoVinculoDORVOLIX )
                     );", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' Runs the three movement mapping steps in sequence. Only the first and last create tables.
    ''' The middle step alters DORVOLIXLicenca and DORVOLIX_ENTIDADE_ORIGEM_DESTINO, so both of
    ''' those tables must already exist when this runs.
    ''' </summary>
    Private Sub CriarTabelasTipoDeMovimentoDePara()
        CriarTabelaDORVOLIX_Tipo_Movimento_Admissao_DePara()
        AjustarTabelaAfastamentoDePara()
        CriarTabelaDORVOLIX_Tipo_Desligamento_DePara()
    End Sub
    ''' <summary>
    ''' Same pair-only uniqueness as the other mapping tables. Each column holds a plain code,
    ''' not an Id from DORVOLIXTipoMovimentacaoAdmissao.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_Tipo_Movimento_Admissao_DePara()
        ' Each run checks for the table first, so calling this again on a database that already
        ' has the table sends no DDL.
        If AuditaBaseDados("GP", "DORVOLIX_Tipo_Movimento_Admissao_DePara", "", " ", 0) = 0 Then
            funExecutaSQLEx(" CREATE TABLE DORVOLIX_Tipo_Movimento_Admissao_DePara(
                     Id INT IDENTITY(1,1) NOT NULL,
                     CdTipoAdmissaoGP INTEGER NOT NULL,
                     CdTipoAdmissaoDORVOLIX INTEGER NOT NULL,
                     Constraint PK_DORVOLIX_Tipo_Movimento_Admissao_DePara PRIMARY KEY (Id),
                     CONSTRAINT UX_DORVOLIX_Tipo_Movimento_Admissao_DePara UNIQUE (CdTipoAdmissaoGP, CdTipoAdmissaoDORVOLIX )
                     );", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' The foreign keys added here need DORVOLIXTipoMovimentacaoAfastamento, DORVOLIXTipoOnus,
    ''' DORVOLIXLicenca and DORVOLIX_ENTIDADE_ORIGEM_DESTINO to exist already. This method creates none
    ''' of them.
    ''' </summary>
    Private Sub AjustarTabelaAfastamentoDePara()
        ' This is a column-level check: the third argument names the column. The ADD COLUMN and
        ' ADD CONSTRAINT statements are guarded together, so if the column already exists, the
        ' foreign key statement is skipped as well.
        If Not AuditaBaseDados("GP", "DORVOLIXLicenca", "idTipoMovimentoAfastamento", " ", 0) Then
            funExecutaSQLEx("ALTER TABLE DORVOLIXLicenca ADD idTipoMovimentoAfastamento INT", 512, glbDatabaseEmpresaODBC)
            ' The constraint is added after the column because the ALTER that references
            ' idTipoMovimentoAfastamento needs that column to exist.
            funExecutaSQLEx("ALTER TABLE DORVOLIXLicenca ADD CONSTRAINT FK_DORVOLIXLicenca_idTipoMovimentoAfastamento FOREIGN KEY (idTipoMovimentoAfastamento) REFERENCES DORVOLIXTipoMovimentacaoAfastamento (Id)", 512, glbDatabaseEmpresaODBC)
        End If
        ' DORVOLIX_ENTIDADE_ORIGEM_DESTINO gets two separately checked columns. This one
        ' references DORVOLIXTipoOnus, and the one below references the absence movement table.
        If Not AuditaBaseDados("GP", "DORVOLIX_ENTIDADE_ORIGEM_DESTINO", "idTipoOnus", " ", 0) Then
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD idTipoOnus INT", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD CONSTRAINT FK_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_idTipoOnus FOREIGN KEY (idTipoOnus) REFERENCES DORVOLIXTipoOnus(Id)", 512, glbDatabaseEmpresaODBC)
        End If
        ' idTipoMovimento on the origin/destination table points at
        ' DORVOLIXTipoMovimentacaoAfastamento, the same table
        ' DORVOLIXLicenca.idTipoMovimentoAfastamento uses, not at the admission or termination
        ' tables.
        If Not AuditaBaseDados("GP", "DORVOLIX_ENTIDADE_ORIGEM_DESTINO", "idTipoMovimento", " ", 0) Then
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD idTipoMovimento INT", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD CONSTRAINT FK_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_idTipoMovimento FOREIGN KEY (idTipoMovimento) REFERENCES DORVOLIXTipoMovimentacaoAfastamento(Id)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' Creates the termination mapping table, named DORVOLIX_Tipo_Movimento_Desligamento_DePara.
    ''' Its existence check and CREATE statement use that same name. Uniqueness again covers only
    ''' the (GP, DORVOLIX) pair.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_Tipo_Desligamento_DePara()
        If AuditaBaseDados("GP", "DORVOLIX_Tipo_Movimento_Desligamento_DePara", "", " ", 0) = 0 Then
            funExecutaSQLEx(" CREATE TABLE DORVOLIX_Tipo_Movimento_Desligamento_DePara(
                     Id INT IDENTITY(1,1) NOT NULL,
                     CdTipoDesligamentoGP INTEGER NOT NULL,
                     CdTipoDesligamentoDORVOLIX INTEGER NOT NULL,
                     Constraint PK_DORVOLIX_Tipo_Movimento_Desligamento_DePara PRIMARY KEY (Id),
                     CONSTRAINT UX_DORVOLIX_Tipo_Movimento_Desligamento_DePara UNIQUE (CdTipoDesligamentoGP, CdTipoDesligamentoDORVOLIX )
                     );", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the three lookup tables are created before the mapping step because
    ''' AjustarTabelaAfastamentoDePara adds foreign keys that reference
    ''' DORVOLIXTipoMovimentacaoAfastamento(Id). Creating the mapping step first would make those
    ''' ALTER statements fail.
    ''' </summary>
    Private Sub CriarTabelasTipoMovimento()

        CriarTabelaDORVOLIXTipoMovimentacaoAdmissao()
        CriarTabelaDORVOLIXTipoMovimentacaoAfastamento()
        CriarTabelaDORVOLIXTipoMovimentacaoDesligamento()
        CriarTabelasTipoDeMovimentoDePara()
    End Sub
    ''' <summary>
    ''' Adds one admission code if no row with that Codigo exists. An existing row is left as it is,
    ''' even when its Descricao differs from the one passed in. Because Descricao is UNIQUE, a new
    ''' code whose description is already used by another row is rejected by the database.
    ''' </summary>
    Private Sub AtualizaDORVOLIXTipoMovimentacaoAdmissao(ByVal codigo As Int32, ByVal descricao As String)
        Dim result As New clsContainer
        ' codigo is an Int32 formatted straight into the SQL, so it needs no quoting.
        Dim sql As String = String.Format("select * from DORVOLIXTipoMovimentacaoAdmissao where Codigo={0}", codigo)
        result.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
        ' A zero row count is the only case that inserts, so repeated calls with the same code add
        ' nothing after the first.
        If result.Count = 0 Then
            InserirTipoMovimentacaoAdmissao(codigo, descricao)
        End If
    End Sub

    ''' <summary>
    ''' Same check-then-insert as the admission variant, against
    ''' DORVOLIXTipoMovimentacaoDesligamento.
    ''' </summary>
    Private Sub AtualizaDORVOLIXTipoMovimentacaoDesligamento(ByVal codigo As Int32, ByVal descricao As String)
        Dim result As New clsContainer
        Dim sql As String = String.Format("select * from DORVOLIXTipoMovimentacaoDesligamento where Codigo={0}", codigo)
        result.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
        If result.Count = 0 Then
            InserirTipoMovimentacaoDesligamento(codigo, descricao)
        End If
    End Sub
    ''' <summary>
    ''' Creates the termination code table with Codigo and Descricao each UNIQUE, then seeds it in
    ''' the same branch.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoMovimentacaoDesligamento()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoMovimentacaoDesligamento", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
                        CREATE TABLE DORVOLIXTipoMovimentacaoDesligamento (
                                     Id INT IDENTITY(1,1) NOT NULL,
                                     Codigo INT NOT NULL,
                                     Descricao VARCHAR(255) NOT NULL,
                                     Constraint PK_DORVOLIXTipoMovimentacaoDesligamento PRIMARY KEY (Id),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoDesligamento_Codigo UNIQUE (Codigo),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoDesligamento_Descricao UNIQUE (Descricao)                                         )", 512, glbDatabaseEmpresaODBC)



            ' Seeding runs only in the branch that creates the table, so an existing table is
            ' never reseeded here. AtualizaDORVOLIXTipoMovimentacaoDesligamento adds a single
            ' missing code. The numbers are the reporting codes themselves, so gaps such as 18
            ' are intentional and must not be renumbered.
            InserirTipoMovimentacaoDesligamento(17, "Exoneração em Cargo Comissão com Vínculo")
            InserirTipoMovimentacaoDesligamento(19, "Fim de Mandato Eletivo")
            InserirTipoMovimentacaoDesligamento(20, "Exoneração/Fim de Contrato.")
            InserirTipoMovimentacaoDesligamento(21, "Demissão/Rescisão de Contrato.")
            InserirTipoMovimentacaoDesligamento(22, "Falecimento.")
            InserirTipoMovimentacaoDesligamento(23, "Inatividade.")
            InserirTipoMovimentacaoDesligamento(24, "Fim do recebimento do Agente Público/Servidor à disposição/cedido de outro órgão/instituição.")
        End If

    End Sub
    ''' <summary>
    ''' Single quotes in descricao are doubled before they go inside the '{1}' literal. For example,
    ''' d'Água becomes d''Água, and the database stores it as d'Água. The same escaping is repeated
    ''' in every Inserir helper in this class.
    ''' </summary>
    Private Sub InserirTipoMovimentacaoDesligamento(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
                    INSERT INTO DORVOLIXTipoMovimentacaoDesligamento(Codigo, Descricao)
                    VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Creates the absence code table and seeds it in the creation branch only. Seeding goes
    ''' through InserirTipoMovimentacaoAfastamento, and Atualiza-style top-ups are not used for it.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoMovimentacaoAfastamento()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoMovimentacaoAfastamento", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
                        CREATE TABLE DORVOLIXTipoMovimentacaoAfastamento (
                                     Id INT IDENTITY(1,1) NOT NULL,
                                     Codigo INT NOT NULL,
                                     Descricao VARCHAR(255) NOT NULL,
                                     Constraint PK_DORVOLIXTipoMovimentacaoAfastamento PRIMARY KEY (Id),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoAfastamento_Codigo UNIQUE (Codigo),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoAfastamento_Descricao UNIQUE (Descricao)                                        
                                )", 512, glbDatabaseEmpresaODBC)

            ' Start and end codes pair by a fixed offset of five: 6 with 11, 7 with 12, 8 with 13,
            ' 9 with 14, and 10 with 15. The private-entity cession uses 26 to start and 27 to
            ' end.
            InserirTipoMovimentacaoAfastamento(6, "Início da Licença sem remuneração (licença sem vencimentos/Interesse particular).")
            InserirTipoMovimentacaoAfastamento(7, "Início da Licença/Afastamento com remuneração (saúde, capacitação, para concorrer a eleição).")
            InserirTipoMovimentacaoAfastamento(8, "Início da Licença para o exercício de mandato eletivo.")
            InserirTipoMovimentacaoAfastamento(9, "Início da Cessão/Disposição.")
            InserirTipoMovimentacaoAfastamento(10, "Início da Disponibilidade (art. 41, CF/88).")
            InserirTipoMovimentacaoAfastamento(11, "Fim da Licença sem remuneração (licença sem vencimentos/Interesse particular).")
            InserirTipoMovimentacaoAfastamento(12, "Fim da Licença com remuneração (saúde, capacitação, etc).")
            InserirTipoMovimentacaoAfastamento(13, "Fim da Licença para o exercício de mandato eletivo.")
            InserirTipoMovimentacaoAfastamento(14, "Fim da Cessão/Disposição.")
            InserirTipoMovimentacaoAfastamento(15, "Fim da Disponibilidade (art. 41, CF/88).")
            InserirTipoMovimentacaoAfastamento(16, "Nomeação em Cargo de Comissão com Vínculo.")
            ' Codes are unique only within each table. Code 17 also appears in the termination
            ' table, 19 appears there with different text, and 16 appears in the admission table.
            ' The constraints therefore never conflict across tables.
            InserirTipoMovimentacaoAfastamento(17, "Exoneração em Cargo Comissão com Vínculo.")
            InserirTipoMovimentacaoAfastamento(19, "Extinção de vínculo.")
            InserirTipoMovimentacaoAfastamento(26, "Início da Cessão/Disposição para entidade privada (mediante lei autorizativa).")
            InserirTipoMovimentacaoAfastamento(27, "Fim da Cessão/Disposição para entidade privada (mediante lei autorizativa).")


        End If
    End Sub
    ''' <summary>
    ''' Inserts one absence code, with no existence check. A repeated Codigo or Descricao is
    ''' rejected by the table's UNIQUE constraints.
    ''' </summary>
    Private Sub InserirTipoMovimentacaoAfastamento(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
                    INSERT INTO DORVOLIXTipoMovimentacaoAfastamento(Codigo, Descricao)
                    VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Creates the admission code table and seeds codes 1 to 5, 16 and 18.
    ''' AtualizaDORVOLIXTipoMovimentacaoAdmissao can add further codes later without reseeding.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoMovimentacaoAdmissao()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoMovimentacaoAdmissao", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
                        CREATE TABLE DORVOLIXTipoMovimentacaoAdmissao (
                                     Id INT IDENTITY(1,1) NOT NULL,
                                     Codigo INT NOT NULL,
                                     Descricao VARCHAR(255) NOT NULL,
                                     Constraint PK_DORVOLIXTipoMovimentacaoAdmissao PRIMARY KEY (Id),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoAdmissao_Codigo UNIQUE (Codigo),
                                     CONSTRAINT UK_DORVOLIXTipoMovimentacaoAdmissao_Descricao UNIQUE (Descricao)
                                        )", 512, glbDatabaseEmpresaODBC)


            InserirTipoMovimentacaoAdmissao(1, "Admissão/Contratação (permanente ou temporária).")
            InserirTipoMovimentacaoAdmissao(2, "Reintegração/Readaptação/Reversão/Recondução/Aproveitamento.")
            InserirTipoMovimentacaoAdmissao(3, "Enquadramento/Transformação de Cargo ou Emprego/ Reforma Administrativa.")
            InserirTipoMovimentacaoAdmissao(4, "Revogação ou Anulação da Aposentadoria/Reforma/Transferência.")
            InserirTipoMovimentacaoAdmissao(5, "Recebimento de Agente Público/Servidor à disposição/cedido de outro órgão/instituição.")
            ' Codes 16 and 18 sit outside the 1 to 5 run. They are the reporting codes themselves,
            ' so the gap from 6 to 15 is left as it stands.
            InserirTipoMovimentacaoAdmissao(16, "Nomeação em Cargo de Comissão com Vínculo")
            InserirTipoMovimentacaoAdmissao(18, "Início de Mandato Eletivo .")
        End If
    End Sub
    ''' <summary>
    ''' Inserts one admission code. Callers are the seeding branch and
    ''' AtualizaDORVOLIXTipoMovimentacaoAdmissao, which checks for the code first.
    ''' </summary>
    Private Sub InserirTipoMovimentacaoAdmissao(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
                    INSERT INTO DORVOLIXTipoMovimentacaoAdmissao(Codigo, Descricao)
                    VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Creates the onus table with the same Id/Codigo/Descricao layout and uniqueness rules as the
    ''' movement tables.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoOnus()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoOnus", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
                        CREATE TABLE DORVOLIXTipoOnus (
                                     Id INT IDENTITY(1,1) NOT NULL,
                                     Codigo INT NOT NULL,
                                     Descricao VARCHAR(255) NOT NULL,
                                     Constraint PK_DORVOLIXTipoOnus PRIMARY KEY (Id),
                                     CONSTRAINT UK_DORVOLIXTipoOnus_Codigo UNIQUE (Codigo),
                                     CONSTRAINT UK_DORVOLIXTipoOnus_Descricao UNIQUE (Descricao)
                                        )", 512, glbDatabaseEmpresaODBC)

            ' Codes 1 to 5 identify who bears the payroll cost, and
            ' DORVOLIX_ENTIDADE_ORIGEM_DESTINO.idTipoOnus points to these rows by Id. This table
            ' must exist before AjustarTabelaAfastamentoDePara adds that foreign key.
            InserirTipoOnus(1, "Origem (possui folha na origem).")
            InserirTipoOnus(2, "Destino (possui folha no destino).")
            InserirTipoOnus(3, "Origem, mediante ressarcimento do Destino (agente público/servidor possui folha de pagamento na Origem).")
            InserirTipoOnus(4, "Origem/Destino (agente público/servidor possui folha de pagamento na Origem e no Destino).")
            InserirTipoOnus(5, "Sem Ônus.")

        End If
    End Sub
    ''' <summary>
    ''' Inserts one onus code, with the same quote doubling as the other helpers.
    ''' </summary>
    Private Sub InserirTipoOnus(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
                    INSERT INTO DORVOLIXTipoOnus(Codigo, Descricao)
                    VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Creates the bond-type table and seeds codes 1 to 18 in one contiguous run. Both Codigo and
    ''' Descricao are UNIQUE, so each of the 18 seed texts must differ from the others.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoVinculo()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoVinculo", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIXTipoVinculo (
	Id INT IDENTITY(1,1) NOT NULL,
	Codigo INT NOT NULL,
	Descricao VARCHAR(255) NOT NULL,
	Constraint PK_DORVOLIXTipoVinculo PRIMARY KEY (Id),
	CONSTRAINT UK_DORVOLIXTipoVinculo_Codigo UNIQUE (Codigo),
	CONSTRAINT UK_DORVOLIXTipoVinculo_Descricao UNIQUE (Descricao)
)", 512, glbDatabaseEmpresaODBC)


            InserirTipoVinculo(1, "Membro de Poder ou Órgão/Cargo vitalício.")
            InserirTipoVinculo(2, "Cargo Efetivo.")
            InserirTipoVinculo(3, "Posto Efetivo (Militares e Bombeiros).")
            InserirTipoVinculo(4, "Emprego Público.")
            InserirTipoVinculo(5, "Cargo/Emprego em comissão sem vínculo efetivo no órgão/instituição.")
            InserirTipoVinculo(6, "Cargo/Emprego em comissão com vínculo efetivo no órgão/instituição.")
            InserirTipoVinculo(7, "Contratado por Tempo Determinado (ACT).")
            InserirTipoVinculo(8, "Estagiário.")
            InserirTipoVinculo(9, "Agente Político em mandato eletivo (com vínculo efetivo em outro Órgão/Instituição, com licença no órgão de origem para o exercício do mandato eletivo)")
            InserirTipoVinculo(10, "Cargo Político (Diretor-Presidente, Presidente, Secretários Estaduais/ Municipais.")
            InserirTipoVinculo(11, "Conselheiro Tutelar.")
            InserirTipoVinculo(12, "Agente Público/Servidor apenas em exercício de função com pagamento de gratificação (Contador, Tesoureiro, etc).")
            InserirTipoVinculo(13, "Outros particulares em colaboração (Conselheiros em geral. De assistência social, de direitos da mulher, do idoso, da educação, da saúde, de alimentação escolar, acompanhamento do FUNDEB, etc).")
            InserirTipoVinculo(14, "Servidor recebido por cessão ou a disposição.")
            InserirTipoVinculo(15, "Agente Político em mandato eletivo (sem vínculo efetivo em outro Órgão/Instituição).")
            InserirTipoVinculo(16, "Agente Político em mandato eletivo (com vínculo efetivo em outro Órgão/Instituição, sem licença no órgão de origem para o exercício do mandato eletivo)")
            InserirTipoVinculo(17, "CETISP")
            InserirTipoVinculo(18, "Servidor recebido por cessão ou a disposição, para exercer cargo em comissão ou cargo político.")
        End If
    End Sub
    ''' <summary>
    ''' Inserts one bond-type code. The SQL text is left-aligned, but that only affects whitespace
    ''' inside the statement.
    ''' </summary>
    Private Sub InserirTipoVinculo(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
INSERT INTO DORVOLIXTipoVinculo(Codigo, Descricao)
VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Creates the internal opinion table. Unlike the other code tables, it has only a primary key
    ''' on Id, with no UNIQUE constraint on Codigo or Descricao. The database therefore accepts a
    ''' repeated code.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoParecerInterno()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIXTipoParecerInterno", " ", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIXTipoParecerInterno (
    Id INT IDENTITY(1,1) NOT NULL,
    Codigo INT NOT NULL,
    Descricao VARCHAR(255) NOT NULL,
    PRIMARY KEY (Id)
)", 512, glbDatabaseEmpresaODBC)


            ' Seeds codes 1 to 15. These seeds run only when the table was just created, which is
            ' what keeps the codes distinct, since the table itself does not enforce that.
            InserirTipoParecerInterno(1, "Pela Regularidade")
            InserirTipoParecerInterno(2, "Pela Regularidade com Ressalva")
            InserirTipoParecerInterno(3, "Pela Irregularidade por inexistência de vaga no quadro pessoal")
            InserirTipoParecerInterno(4, "Pela irregularidade por prazo de validade do certame vencido")
            InserirTipoParecerInterno(5, "Pela irregularidade por descumprimento da ordem de classificação")
            InserirTipoParecerInterno(6, "Pela irregularidade por descumprimento dos requisitos para ingresso no cargo ou emprego")
            InserirTipoParecerInterno(7, "Pela irregularidade por acumulação de cargos ou empregos públicos")
            InserirTipoParecerInterno(8, "Pela irregularidade pelo descumprimento do prazo entre a nomeação e a posse (estatutário)")
            InserirTipoParecerInterno(9, "Pela irregularidade pelo descumprimento do prazo entre a posse e o exercício (estatutário)")
            InserirTipoParecerInterno(10, "Pela irregularidade pelo descumprimento do prazo entre a convocação e a admissão (celetista)")
            InserirTipoParecerInterno(11, "Pela irregularidade pelo descumprimento das decisões judiciais (se houver), ou seja, se extrapolou o que foi determinado pelo Poder Judiciário")
            InserirTipoParecerInterno(12, "Pela irregularidade pelo descumprimento da LRF")
            InserirTipoParecerInterno(13, "Pela irregularidade pelo descumprimento da Lei federal nº 173/2020 (válido somente até a data de 31/12/2021)")
            InserirTipoParecerInterno(14, "Pela irregularidade, por outros motivos não especificados anteriormente")
            InserirTipoParecerInterno(15, "Prejudicado, pela perda do objeto (por exemplo, em caso de falecimento)")
        End If
    End Sub
    ''' <summary>
    ''' Inserts one internal opinion code, with no existence check, into a table that accepts
    ''' duplicates.
    ''' </summary>
    Private Sub InserirTipoParecerInterno(ByVal codigo As Int32, ByVal descricao As String)
        funExecutaSQLEx(String.Format("
INSERT INTO DORVOLIXTipoParecerInterno(Codigo, Descricao)
VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 512, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Adds nature codes 10 and 11 to DORVOLIX_NATUREZA_COMPONENTE. Every path through it returns
    ''' True.
    ''' </summary>
    Private Function AtualizaRegistrosNatureza() As Boolean
        Dim objResult As New clsContainer

        ' Only code 11 is checked. Its presence is taken to mean both rows are already there, and
        ' the method returns before inserting anything.
        glbSQL = "Select CD_NATUREZA from DORVOLIX_NATUREZA_COMPONENTE where CD_NATUREZA = 11"
        ' This query and the inserts below use glbDataBaseODBC, not the glbDatabaseEmpresaODBC
        ' handle used everywhere else in this class.
        objResult.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
        If objResult.Count <> 0 Then
            AtualizaRegistrosNatureza = True
            Exit Function
        End If
        ' The two inserts are assigned to glbSQL one at a time, so subTrataErro logs whichever
        ' statement was current when an error was raised.
        glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (10,'Consignações (empréstimos, sindicatos, associações, planos de saúde, etc) ')"
        funExecutaSQLEx(glbSQL, 512 + 128, glbDataBaseODBC)

        glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (11,'Outros Proventos')"
        funExecutaSQLEx(glbSQL, 512 + 128, glbDataBaseODBC)
        AtualizaRegistrosNatureza = True
    End Function
    ''' <summary>
    ''' Creates the table that records imported sequence numbers with their import dates. The UNIQUE
    ''' constraint on SeqNumero allows each number to be recorded only once.
    ''' </summary>
    Private Sub CriaTabela_DORVOLIX_ArquivosSeq()
        Dim strSQL As String

        ' The CREATE text is built before the existence check and is used only when the table is
        ' absent.
        strSQL = "CREATE TABLE DORVOLIX_ARQUIVOSSEQ(
	                        Id int IDENTITY(1,1) PRIMARY KEY,
	                        SeqNumero int not null,
	                        DataImportacao Date not null,
	                        CONSTRAINT UC_SeqNumero UNIQUE (SeqNumero))"
        If Not AuditaBaseDados("GP", "DORVOLIX_ARQUIVOSSEQ", "", " ", 0) Then
            funExecutaSQLEx(strSQL, 512 + 128, glbDatabaseEmpresaODBC)
        End If
    End Sub
    Private Sub CriaTabela_DORVOLIX_DEPARA_LOCALTRABALHOxUNIDADEORCAMENTARIA()
        Dim strSQL As String

        ' CD_LOCAL_TRABALHO is UNIQUE, so each work location maps to exactly one budget unit
        ' while one budget unit may serve many locations. CD_UNIDADE_ORCAMENTARIA is
        ' VARCHAR(255) here but VARCHAR(10) in DORVOLIX_UNIDADE_ORCAMENTARIA.
        If Not AuditaBaseDados("GP", "DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA", "", " ", 0) Then
            ' CD_LOCAL_TRABALHO is SMALLINT, so work location codes must fit in the range -32768
            ' to 32767.
            strSQL = "CREATE TABLE DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA " & _
                " (ID_DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA  INTEGER IDENTITY(1,1) PRIMARY KEY," & _
                "  CD_LOCAL_TRABALHO SMALLINT NOT NULL," & _
                "  CD_UNIDADE_ORCAMENTARIA VARCHAR(255) NOT NULL," & _
                "  CONSTRAINT CST_DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA UNIQUE(CD_LOCAL_TRABALHO)" & _
                " ) "
            funExecutaSQLEx(strSQL, 512 + 128, glbDatabaseEmpresaODBC)

        End If
    End Sub

    ''' <summary>
    ''' Creates the budget unit table. CD_UNIDADE_ORCAMENTARIA has no UNIQUE constraint here, so the
    ''' same code may appear on more than one row.
    ''' </summary>
    Private Sub CriaTabela_DORVOLIX_UNIDADEORCAMENTARIA()
        Dim strSQL As String

        If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_UNIDADE_ORCAMENTARIA", " ", " ", 0) Then
            strSQL = "CREATE TABLE DORVOLIX_UNIDADE_ORCAMENTARIA (" & _
                "ID_DORVOLIX_UNIDADE_ORCAMENTARIA Integer IDENTITY(1,1) PRIMARY KEY," & _
                "CD_UNIDADE_ORCAMENTARIA VARCHAR(10) Not NULL," & _
                "DS_UNIDADE_ORCAMENTARIA VARCHAR(255) Not NULL" & _
                ")"
            funExecutaSQLEx(strSQL, 512 + 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Creates the origin/destination table. AjustarTabelaAfastamentoDePara later adds idTipoOnus
    ''' and idTipoMovimento to it, so this creation has to run before that step.
    ''' </summary>
    Private Sub CriaEntidadeOrigemDestino()
        If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_ENTIDADE_ORIGEM_DESTINO", " ", " ", 0) Then
            ' The statement is built in the shared glbSQL field, which is what subTrataErro prints
            ' if this DDL fails.
            glbSQL = "      CREATE TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ( "
            glbSQL += " CdMatricula int Not null,"
            glbSQL += " SqContrato smallint Not null,"
            glbSQL += " DtInicioAfastamento datetime Not null,"
            glbSQL += " CodigoEnte varchar(7) null,"
            glbSQL += " TipoUnidadeGestora varchar(2) null,"
            ' The composite key allows one row per employee contract per absence start date. A
            ' second row for the same contract and start date is rejected.
            glbSQL += " Primary Key(cdMatricula, sqContrato, dtInicioAfastamento)"
            glbSQL += ") "
            funExecutaSQLEx(glbSQL, 512 + 128, glbDatabaseEmpresaODBC)
        End If
    End Sub
    ''' <summary>
    ''' Writes two lines to the file whose number is held in locFile. The first is the current
    ''' glbSQL, and the second is the active Err number with its message. Methods that build SQL in
    ''' local variables leave glbSQL unchanged, so for them the logged statement is whatever glbSQL
    ''' last held.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString)
    End Sub

#End Region

End Class
